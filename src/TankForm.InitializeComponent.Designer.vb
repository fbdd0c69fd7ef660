Option Compare Text
Option Strict Off
Option Explicit On

' TankForm's InitializeComponent: creates the controls the other pieces declare and lays them
' out plainly (every container's children in rows); the code moves the diagram parts itself.
Partial Friend Class TankForm

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mEditGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mClear = New System.Windows.Forms.ToolStripMenuItem
        Me.mImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mAddTime = New System.Windows.Forms.ToolStripMenuItem
        Me.CMB_SameAs = New AFTComboBox
        Me.BTN_Jump = New System.Windows.Forms.Button
        Me.CMB_Name = New AFTComboBox
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.BTN_Cancel = New System.Windows.Forms.Button
        Me.BTN_Help = New System.Windows.Forms.Button
        Me.TXT_JctNumber = New System.Windows.Forms.TextBox
        Me.CMB_CustomList = New AFTComboBox
        Me.CMB_MinPressureUnits = New AFTComboBox
        Me.TXT_MinPressure = New System.Windows.Forms.TextBox
        Me.CHK_MinPressure = New System.Windows.Forms.CheckBox
        Me.CMB_MaxPressureUnits = New AFTComboBox
        Me.TXT_MaxPressure = New System.Windows.Forms.TextBox
        Me.CHK_MaxPressure = New System.Windows.Forms.CheckBox
        Me.TXT_Polytropic = New System.Windows.Forms.TextBox
        Me.LBL_Polytropic = New System.Windows.Forms.Label
        Me.FRM_Polytropic = New System.Windows.Forms.GroupBox
        Me.TXT_SurfacePressure = New System.Windows.Forms.TextBox
        Me.CMB_SurfacePressureUnits = New AFTComboBox
        Me.CMB_LiquidElevationUnits = New AFTComboBox
        Me.TXT_LiquidElevation = New System.Windows.Forms.TextBox
        Me.TXT_LiquidTemperature = New System.Windows.Forms.TextBox
        Me.CMB_LiquidTemperatureUnits = New AFTComboBox
        Me.TXT_LiquidDensity = New System.Windows.Forms.TextBox
        Me.CMB_LiquidDensityUnits = New AFTComboBox
        Me.CHK_UpdateDensity = New System.Windows.Forms.CheckBox
        Me.LBL_SurfacePressure = New System.Windows.Forms.Label
        Me.LBL_LiquidElevation = New System.Windows.Forms.Label
        Me.LBL_LiquidTemperature = New System.Windows.Forms.Label
        Me.LBL_LiquidDensity = New System.Windows.Forms.Label
        Me.FRM_ReservoirData = New System.Windows.Forms.Panel
        Me.OPT_LiquidSurfaceType_Absolute = New System.Windows.Forms.RadioButton
        Me.OPT_LiquidSurfaceType_HeightFromBottom = New System.Windows.Forms.RadioButton
        Me.OPT_ReservoirModel_FiniteClosed = New System.Windows.Forms.RadioButton
        Me.OPT_ReservoirModel_FiniteOpen = New System.Windows.Forms.RadioButton
        Me.OPT_ReservoirModel_InfiniteReservoir = New System.Windows.Forms.RadioButton
        Me.FRM_ReservoirModel = New System.Windows.Forms.GroupBox
        Me.CHK_KnownInitial_SurfacePressure = New System.Windows.Forms.CheckBox
        Me.CHK_KnownInitial_LiquidSurfaceLeval = New System.Windows.Forms.CheckBox
        Me.FRM_InitialState = New System.Windows.Forms.GroupBox
        Me.TXT_TankBottom = New System.Windows.Forms.TextBox
        Me.CMB_TankBottomUnits = New AFTComboBox
        Me.TXT_TankHeight = New System.Windows.Forms.TextBox
        Me.CMB_TankHeightUnits = New AFTComboBox
        Me.TXT_TankArea = New System.Windows.Forms.TextBox
        Me.CMB_TankAreaUnits = New AFTComboBox
        Me.OPT_TankArea_Variable = New System.Windows.Forms.RadioButton
        Me.OPT_TankArea_Constant = New System.Windows.Forms.RadioButton
        Me.LBL_TankBottom = New System.Windows.Forms.Label
        Me.LBL_CrossSection = New System.Windows.Forms.Label
        Me.LBL_TankHeight = New System.Windows.Forms.Label
        Me.CHK_BalanceReservoirEnergy = New System.Windows.Forms.CheckBox
        Me._FRM_TabFolder_0 = New System.Windows.Forms.Panel
        Me.TAB_ReservoirModel = New C1.Win.C1Command.C1DockingTabPage
        Me.CHK_BalanceTankConcentration = New System.Windows.Forms.CheckBox
        Me.CMB_TankPressureUnits = New AFTComboBox
        Me.LBL_EventFirstObject_FirstEvent = New System.Windows.Forms.Label
        Me.LBL_EventValue_FirstEvent = New System.Windows.Forms.Label
        Me.LBL_EventParameter_FirstEvent = New System.Windows.Forms.Label
        Me.FRM_EventTab_FirstEvent = New System.Windows.Forms.Panel
        Me.TAB_Event_FirstEvent = New C1.Win.C1Command.C1DockingTabPage
        Me.CMB_EventParameter_SecondEvent = New AFTComboBox
        Me.CMB_EventValueUnits_SecondEvent = New AFTComboBox
        Me.TXT_EventValue_SecondEvent = New System.Windows.Forms.TextBox
        Me.CMB_EventFirstLocation_SecondEvent = New AFTComboBox
        Me.CMB_EventFirstObject_SecondEvent = New AFTComboBox
        Me.CMB_EventSecondLocation_SecondEvent = New AFTComboBox
        Me.CMB_EventSecondObject_SecondEvent = New AFTComboBox
        Me.CMB_EventOperator_SecondEvent = New AFTComboBox
        Me.LBL_EventParameter_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_EventValue_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_EventFirstObject_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_EventSecondObject_SecondEvent = New System.Windows.Forms.Label
        Me.LBL_Operator_SecondEvent = New System.Windows.Forms.Label
        Me.FRM_EventTab_SecondEvent = New System.Windows.Forms.Panel
        Me.TAB_Event_SecondEvent = New C1.Win.C1Command.C1DockingTabPage
        Me.TAB_Event = New C1.Win.C1Command.C1DockingTab
        Me.FRM_Event = New System.Windows.Forms.GroupBox
        Me.OPT_ApplyTransient_Ignore = New System.Windows.Forms.RadioButton
        Me.OPT_ApplyTransient_None = New System.Windows.Forms.RadioButton
        Me.FRM_ApplyTransient = New System.Windows.Forms.GroupBox
        Me.CMB_TransientModel = New AFTComboBox
        Me.LBL_TransientType = New System.Windows.Forms.Label
        Me._FRM_TabFolder_3 = New System.Windows.Forms.Panel
        Me.TAB_Transient = New C1.Win.C1Command.C1DockingTabPage
        Me.CHK_DisplayName = New System.Windows.Forms.CheckBox
        Me.CHK_DisplayNumber = New System.Windows.Forms.CheckBox
        Me.FRM_Display = New System.Windows.Forms.GroupBox
        Me.TXT_DesignFactorJct = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.FRM_Design = New System.Windows.Forms.GroupBox
        Me.BTN_ChangeIcon = New System.Windows.Forms.Button
        Me.CMB_IconSize = New AFTComboBox
        Me.CHK_DefaultIconSize = New System.Windows.Forms.CheckBox
        Me.IMG_Icon = New System.Windows.Forms.PictureBox
        Me.LBL_IconSize = New System.Windows.Forms.Label
        Me.FRM_Icon = New System.Windows.Forms.GroupBox
        Me._FRM_TabFolder_4 = New System.Windows.Forms.Panel
        Me.TAB_Optional = New C1.Win.C1Command.C1DockingTabPage
        Me.OPT_IncludeCost_All = New System.Windows.Forms.RadioButton
        Me.OPT_IncludeCost_CostReportOnly = New System.Windows.Forms.RadioButton
        Me.OPT_IncludeCost_DoNotInclude = New System.Windows.Forms.RadioButton
        Me.FRM_Sizing = New System.Windows.Forms.GroupBox
        Me.BTN_SetJctCost = New System.Windows.Forms.Button
        Me.LST_CostsInfo = New AFTListBox
        Me.LBL_CostDBDesc = New System.Windows.Forms.Label
        Me._FRM_TabFolder_5 = New System.Windows.Forms.Panel
        Me.TAB_Sizing = New C1.Win.C1Command.C1DockingTabPage
        Me.TXT_Notes = New System.Windows.Forms.TextBox
        Me.BTN_ClearText = New System.Windows.Forms.Button
        Me._FRM_TabFolder_6 = New System.Windows.Forms.Panel
        Me.TAB_Notes = New C1.Win.C1Command.C1DockingTabPage
        Me.LST_Undefined = New AFTListBox
        Me.LBL_Undefined = New System.Windows.Forms.Label
        Me._FRM_TabFolder_7 = New System.Windows.Forms.Panel
        Me.TAB_Status = New C1.Win.C1Command.C1DockingTabPage
        Me.TAB_Specs = New C1.Win.C1Command.C1DockingTab
        Me.CMB_ElevationUnits = New AFTComboBox
        Me.TXT_Elevation = New System.Windows.Forms.TextBox
        Me.FRM_Elevation = New System.Windows.Forms.GroupBox
        Me.LBL_ZeroDepthMessage = New System.Windows.Forms.Label
        Me.LBL_ReadOnly = New System.Windows.Forms.Label
        Me.LBL_SameAs = New System.Windows.Forms.Label
        Me.LBL_JctNumber = New System.Windows.Forms.Label
        Me.LBL_Name = New System.Windows.Forms.Label
        Me.LBL_CustomList = New System.Windows.Forms.Label
        Me.LBL_NeededPipes = New System.Windows.Forms.Label
        Me.PIC_TransientButtonImage_FirstTransient = New System.Windows.Forms.PictureBox
        Me.PIC_TransientButtonImage_SecondTransient = New System.Windows.Forms.PictureBox
        Me.TXT_PipeDepth = New System.Windows.Forms.TextBox
        Me.FRM_TankGeometry = New System.Windows.Forms.GroupBox
        Me.PIC_AreaTableButtonImage = New System.Windows.Forms.PictureBox
        Me.CMB_TankVolumeUnits = New AFTComboBox
        Me.BTN_EditAreaGrid = New System.Windows.Forms.Button
        Me.GRD_TankVolume = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.OPT_DepthType_Depth = New System.Windows.Forms.RadioButton
        Me.OPT_DepthType_Elevation = New System.Windows.Forms.RadioButton
        Me.CMB_DepthUnits = New AFTComboBox
        Me._FRM_DesignAlerts = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.BTN_DAInvert = New System.Windows.Forms.Button
        Me.BTN_DAAll = New System.Windows.Forms.Button
        Me.BTN_DANone = New System.Windows.Forms.Button
        Me.BTN_DAManager = New System.Windows.Forms.Button
        Me.LST_DesignAlerts = New AFTCheckedListBox
        Me.LBL_ReferenceElev = New System.Windows.Forms.Label
        Me.CHK_SamePipeElev = New System.Windows.Forms.CheckBox
        Me.CMB_PipeDepthUnits = New AFTComboBox
        Me.FRM_DepthType = New System.Windows.Forms.GroupBox
        Me.OPT_TableTab_DepthType_Depth = New System.Windows.Forms.RadioButton
        Me.OPT_TableTab_DepthType_Elevation = New System.Windows.Forms.RadioButton
        Me.TXT_TankPressure = New System.Windows.Forms.TextBox
        Me.TXT_TankTemperature = New System.Windows.Forms.TextBox
        Me.CMB_TankTemperatureUnits = New AFTComboBox
        Me.CMB_TankFluid = New AFTComboBox
        Me.LBL_TankPressure = New System.Windows.Forms.Label
        Me.LBL_TankTemperature = New System.Windows.Forms.Label
        Me.LBL_TankFluid = New System.Windows.Forms.Label
        Me.FRM_TankConditions = New System.Windows.Forms.GroupBox
        Me.CHK_BalanceTankEnergy = New System.Windows.Forms.CheckBox
        Me._FRM_TabFolder_1 = New System.Windows.Forms.Panel
        Me.TAB_TankModel = New C1.Win.C1Command.C1DockingTabPage
        Me.BTN_MakePipesSame = New System.Windows.Forms.Button
        Me.BTN_DepthDefault = New System.Windows.Forms.Button
        Me.GRD_PipeData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me._FRM_TabFolder_2 = New System.Windows.Forms.Panel
        Me.TAB_PipeDepthAndLossCoefficiencts = New C1.Win.C1Command.C1DockingTabPage
        Me.OPT_AbsoluteTransient_Relative = New System.Windows.Forms.RadioButton
        Me.OPT_AbsoluteTransient_Absolute = New System.Windows.Forms.RadioButton
        Me.BTN_EditTransGrid_FirstTransient = New System.Windows.Forms.Button
        Me.CHK_RepeatTransient_FirstTransient = New System.Windows.Forms.CheckBox
        Me.BTN_ShowGraph_FirstTransient = New System.Windows.Forms.Button
        Me.GRD_TransientData_FirstTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.FRM_TransientTab_FirstTransient = New System.Windows.Forms.Panel
        Me.TAB_TransientData_FirstTransient = New C1.Win.C1Command.C1DockingTabPage
        Me.BTN_EditTransGrid_SecondTransient = New System.Windows.Forms.Button
        Me.BTN_ShowGraph_SecondTransient = New System.Windows.Forms.Button
        Me.CHK_RepeatTransient_SecondTransient = New System.Windows.Forms.CheckBox
        Me.GRD_TransientData_SecondTransient = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
        Me.FRM_TransientTab_SecondTransient = New System.Windows.Forms.Panel
        Me.TAB_TransientData_SecondTransient = New C1.Win.C1Command.C1DockingTabPage
        Me.TAB_TransientData = New C1.Win.C1Command.C1DockingTab
        Me.FRM_TransientData = New System.Windows.Forms.GroupBox
        Me.OPT_StartTransient_DualSequential = New System.Windows.Forms.RadioButton
        Me.OPT_StartTransient_Single = New System.Windows.Forms.RadioButton
        Me.OPT_StartTransient_Time = New System.Windows.Forms.RadioButton
        Me.OPT_StartTransient_DualCyclic = New System.Windows.Forms.RadioButton
        Me.CMB_EventOperator_FirstEvent = New AFTComboBox
        Me.CMB_EventSecondObject_FirstEvent = New AFTComboBox
        Me.CMB_EventSecondLocation_FirstEvent = New AFTComboBox
        Me.CMB_EventFirstObject_FirstEvent = New AFTComboBox
        Me.CMB_EventFirstLocation_FirstEvent = New AFTComboBox
        Me.TXT_EventValue_FirstEvent = New System.Windows.Forms.TextBox
        Me.CMB_EventValueUnits_FirstEvent = New AFTComboBox
        Me.CMB_EventParameter_FirstEvent = New AFTComboBox
        Me.LBL_Operator_FirstEvent = New System.Windows.Forms.Label
        Me.LBL_EventSecondObject_FirstEvent = New System.Windows.Forms.Label
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage
        Me.IMG_ReservoirDiagram = New System.Windows.Forms.PictureBox
        Me.FRM_PipeLocationBasis = New System.Windows.Forms.Panel
        Me.FRM_LiquidSurfaceBasis = New System.Windows.Forms.Panel
        Me.BTN_PipeDetails = New System.Windows.Forms.Button
        Me.FRM_TankArea = New System.Windows.Forms.Panel
        Me.BTN_VariableTankArea = New System.Windows.Forms.Button
        Me.LBL_TankVolumeUnits = New System.Windows.Forms.Label
        Me.FRM_PipeDepth = New System.Windows.Forms.Panel
        Me.FRM_LiquidElevation = New System.Windows.Forms.Panel
        Me.FRM_TankHeight = New System.Windows.Forms.Panel
        Me.TAB_DesignAlerts = New C1.Win.C1Command.C1DockingTabPage
        Me.LBL_PipeDepthUnits = New System.Windows.Forms.Label
        Me.FRM_VariableTankDiagram = New System.Windows.Forms.Panel
        Me.LBL_TankVolume = New System.Windows.Forms.Label
        Me.LBL_TankLevel = New System.Windows.Forms.Label
        Me.IMG_VariableTankAreaDiagram = New System.Windows.Forms.PictureBox
        Me.LBL_TankDiagramBottom = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.mPaste.Name = "mPaste"
        Me.mPaste.Text = "&Paste"
        Me.mCopy.Name = "mCopy"
        Me.mCopy.Text = "C&opy to Clipboard"
        Me.mClear.Name = "mClear"
        Me.mClear.Text = "Clear All Data"
        Me.mImport.Name = "mImport"
        Me.mImport.Text = "Import From File..."
        Me.mAddTime.Name = "mAddTime"
        Me.mAddTime.Text = "Add Time Offset"
        Me.mEditGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mPaste, Me.mCopy, Me.mClear, Me.mImport, Me.mAddTime})
        Me.mEditGrid.Name = "mEditGrid"
        Me.CMB_SameAs.Name = "CMB_SameAs"
        Me.BTN_Jump.Name = "BTN_Jump"
        Me.BTN_Jump.Text = "&Jump..."
        Me.CMB_Name.Name = "CMB_Name"
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Text = "&OK"
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Help.Name = "BTN_Help"
        Me.BTN_Help.Text = "&Help"
        Me.TXT_JctNumber.Name = "TXT_JctNumber"
        Me.CMB_CustomList.Name = "CMB_CustomList"
        Me.CMB_MinPressureUnits.Name = "CMB_MinPressureUnits"
        Me.CMB_MinPressureUnits.Location = New System.Drawing.Point(8, 655)
        Me.CMB_MinPressureUnits.Size = New System.Drawing.Size(100, 21)
        Me.TXT_MinPressure.Name = "TXT_MinPressure"
        Me.TXT_MinPressure.Location = New System.Drawing.Point(232, 629)
        Me.TXT_MinPressure.Size = New System.Drawing.Size(68, 20)
        Me.CHK_MinPressure.Name = "CHK_MinPressure"
        Me.CHK_MinPressure.Text = "Min Pressure"
        Me.CHK_MinPressure.AutoSize = False
        Me.CHK_MinPressure.Location = New System.Drawing.Point(8, 629)
        Me.CHK_MinPressure.Size = New System.Drawing.Size(220, 20)
        Me.CMB_MaxPressureUnits.Name = "CMB_MaxPressureUnits"
        Me.CMB_MaxPressureUnits.Location = New System.Drawing.Point(8, 708)
        Me.CMB_MaxPressureUnits.Size = New System.Drawing.Size(100, 21)
        Me.TXT_MaxPressure.Name = "TXT_MaxPressure"
        Me.TXT_MaxPressure.Location = New System.Drawing.Point(232, 682)
        Me.TXT_MaxPressure.Size = New System.Drawing.Size(68, 20)
        Me.CHK_MaxPressure.Name = "CHK_MaxPressure"
        Me.CHK_MaxPressure.Text = "Max Pressure"
        Me.CHK_MaxPressure.AutoSize = False
        Me.CHK_MaxPressure.Location = New System.Drawing.Point(8, 682)
        Me.CHK_MaxPressure.Size = New System.Drawing.Size(220, 20)
        Me.TXT_Polytropic.Name = "TXT_Polytropic"
        Me.TXT_Polytropic.Location = New System.Drawing.Point(177, 47)
        Me.TXT_Polytropic.Size = New System.Drawing.Size(68, 20)
        Me.LBL_Polytropic.Name = "LBL_Polytropic"
        Me.LBL_Polytropic.Text = "Polytropic:"
        Me.LBL_Polytropic.AutoSize = False
        Me.LBL_Polytropic.Location = New System.Drawing.Point(8, 47)
        Me.LBL_Polytropic.Size = New System.Drawing.Size(165, 20)
        Me.FRM_Polytropic.Name = "FRM_Polytropic"
        Me.FRM_Polytropic.Text = "Polytropic"
        Me.FRM_Polytropic.Location = New System.Drawing.Point(502, 80)
        Me.FRM_Polytropic.Size = New System.Drawing.Size(358, 125)
        Me.TXT_SurfacePressure.Name = "TXT_SurfacePressure"
        Me.TXT_SurfacePressure.Location = New System.Drawing.Point(177, 20)
        Me.TXT_SurfacePressure.Size = New System.Drawing.Size(68, 20)
        Me.CMB_SurfacePressureUnits.Name = "CMB_SurfacePressureUnits"
        Me.CMB_SurfacePressureUnits.Location = New System.Drawing.Point(249, 20)
        Me.CMB_SurfacePressureUnits.Size = New System.Drawing.Size(100, 21)
        Me.CMB_LiquidElevationUnits.Name = "CMB_LiquidElevationUnits"
        Me.CMB_LiquidElevationUnits.Location = New System.Drawing.Point(249, 6)
        Me.CMB_LiquidElevationUnits.Size = New System.Drawing.Size(100, 21)
        Me.TXT_LiquidElevation.Name = "TXT_LiquidElevation"
        Me.TXT_LiquidElevation.Location = New System.Drawing.Point(177, 6)
        Me.TXT_LiquidElevation.Size = New System.Drawing.Size(68, 20)
        Me.TXT_LiquidTemperature.Name = "TXT_LiquidTemperature"
        Me.TXT_LiquidTemperature.Location = New System.Drawing.Point(177, 49)
        Me.TXT_LiquidTemperature.Size = New System.Drawing.Size(68, 20)
        Me.CMB_LiquidTemperatureUnits.Name = "CMB_LiquidTemperatureUnits"
        Me.CMB_LiquidTemperatureUnits.Location = New System.Drawing.Point(249, 49)
        Me.CMB_LiquidTemperatureUnits.Size = New System.Drawing.Size(100, 21)
        Me.TXT_LiquidDensity.Name = "TXT_LiquidDensity"
        Me.TXT_LiquidDensity.Location = New System.Drawing.Point(177, 76)
        Me.TXT_LiquidDensity.Size = New System.Drawing.Size(68, 20)
        Me.CMB_LiquidDensityUnits.Name = "CMB_LiquidDensityUnits"
        Me.CMB_LiquidDensityUnits.Location = New System.Drawing.Point(249, 76)
        Me.CMB_LiquidDensityUnits.Size = New System.Drawing.Size(100, 21)
        Me.CHK_UpdateDensity.Name = "CHK_UpdateDensity"
        Me.CHK_UpdateDensity.Text = "Update Density"
        Me.CHK_UpdateDensity.AutoSize = False
        Me.CHK_UpdateDensity.Location = New System.Drawing.Point(8, 103)
        Me.CHK_UpdateDensity.Size = New System.Drawing.Size(220, 20)
        Me.LBL_SurfacePressure.Name = "LBL_SurfacePressure"
        Me.LBL_SurfacePressure.Text = "Surface Pressure:"
        Me.LBL_SurfacePressure.AutoSize = False
        Me.LBL_SurfacePressure.Location = New System.Drawing.Point(8, 20)
        Me.LBL_SurfacePressure.Size = New System.Drawing.Size(165, 20)
        Me.LBL_LiquidElevation.Name = "LBL_LiquidElevation"
        Me.LBL_LiquidElevation.Text = "Liquid Elevation:"
        Me.LBL_LiquidElevation.AutoSize = False
        Me.LBL_LiquidElevation.Location = New System.Drawing.Point(8, 6)
        Me.LBL_LiquidElevation.Size = New System.Drawing.Size(165, 20)
        Me.LBL_LiquidTemperature.Name = "LBL_LiquidTemperature"
        Me.LBL_LiquidTemperature.Text = "Liquid Temperature:"
        Me.LBL_LiquidTemperature.AutoSize = False
        Me.LBL_LiquidTemperature.Location = New System.Drawing.Point(8, 49)
        Me.LBL_LiquidTemperature.Size = New System.Drawing.Size(165, 20)
        Me.LBL_LiquidDensity.Name = "LBL_LiquidDensity"
        Me.LBL_LiquidDensity.Text = "Liquid Density:"
        Me.LBL_LiquidDensity.AutoSize = False
        Me.LBL_LiquidDensity.Location = New System.Drawing.Point(8, 76)
        Me.LBL_LiquidDensity.Size = New System.Drawing.Size(165, 20)
        Me.FRM_ReservoirData.Name = "FRM_ReservoirData"
        Me.FRM_ReservoirData.Location = New System.Drawing.Point(8, 213)
        Me.FRM_ReservoirData.Size = New System.Drawing.Size(381, 133)
        Me.OPT_LiquidSurfaceType_Absolute.Name = "OPT_LiquidSurfaceType_Absolute"
        Me.OPT_LiquidSurfaceType_Absolute.Text = "Absolute"
        Me.OPT_LiquidSurfaceType_Absolute.AutoSize = False
        Me.OPT_LiquidSurfaceType_Absolute.Tag = "0"
        Me.OPT_LiquidSurfaceType_Absolute.Location = New System.Drawing.Point(8, 6)
        Me.OPT_LiquidSurfaceType_Absolute.Size = New System.Drawing.Size(220, 20)
        Me.OPT_LiquidSurfaceType_HeightFromBottom.Name = "OPT_LiquidSurfaceType_HeightFromBottom"
        Me.OPT_LiquidSurfaceType_HeightFromBottom.Text = "Height From Bottom"
        Me.OPT_LiquidSurfaceType_HeightFromBottom.AutoSize = False
        Me.OPT_LiquidSurfaceType_HeightFromBottom.Tag = "1"
        Me.OPT_LiquidSurfaceType_HeightFromBottom.Location = New System.Drawing.Point(8, 32)
        Me.OPT_LiquidSurfaceType_HeightFromBottom.Size = New System.Drawing.Size(220, 20)
        Me.OPT_ReservoirModel_FiniteClosed.Name = "OPT_ReservoirModel_FiniteClosed"
        Me.OPT_ReservoirModel_FiniteClosed.Text = "Finite Closed"
        Me.OPT_ReservoirModel_FiniteClosed.AutoSize = False
        Me.OPT_ReservoirModel_FiniteClosed.Tag = "2"
        Me.OPT_ReservoirModel_FiniteClosed.Location = New System.Drawing.Point(8, 72)
        Me.OPT_ReservoirModel_FiniteClosed.Size = New System.Drawing.Size(220, 20)
        Me.OPT_ReservoirModel_FiniteOpen.Name = "OPT_ReservoirModel_FiniteOpen"
        Me.OPT_ReservoirModel_FiniteOpen.Text = "Finite Open"
        Me.OPT_ReservoirModel_FiniteOpen.AutoSize = False
        Me.OPT_ReservoirModel_FiniteOpen.Tag = "1"
        Me.OPT_ReservoirModel_FiniteOpen.Location = New System.Drawing.Point(8, 46)
        Me.OPT_ReservoirModel_FiniteOpen.Size = New System.Drawing.Size(220, 20)
        Me.OPT_ReservoirModel_InfiniteReservoir.Name = "OPT_ReservoirModel_InfiniteReservoir"
        Me.OPT_ReservoirModel_InfiniteReservoir.Text = "Infinite Reservoir"
        Me.OPT_ReservoirModel_InfiniteReservoir.AutoSize = False
        Me.OPT_ReservoirModel_InfiniteReservoir.Tag = "0"
        Me.OPT_ReservoirModel_InfiniteReservoir.Location = New System.Drawing.Point(8, 20)
        Me.OPT_ReservoirModel_InfiniteReservoir.Size = New System.Drawing.Size(220, 20)
        Me.FRM_ReservoirModel.Name = "FRM_ReservoirModel"
        Me.FRM_ReservoirModel.Text = "Reservoir Model"
        Me.FRM_ReservoirModel.Location = New System.Drawing.Point(8, 6)
        Me.FRM_ReservoirModel.Size = New System.Drawing.Size(240, 102)
        Me.CHK_KnownInitial_SurfacePressure.Name = "CHK_KnownInitial_SurfacePressure"
        Me.CHK_KnownInitial_SurfacePressure.Text = "Known Initial Surface Pressure"
        Me.CHK_KnownInitial_SurfacePressure.AutoSize = False
        Me.CHK_KnownInitial_SurfacePressure.Location = New System.Drawing.Point(8, 20)
        Me.CHK_KnownInitial_SurfacePressure.Size = New System.Drawing.Size(220, 20)
        Me.CHK_KnownInitial_LiquidSurfaceLeval.Name = "CHK_KnownInitial_LiquidSurfaceLeval"
        Me.CHK_KnownInitial_LiquidSurfaceLeval.Text = "Known Initial Liquid Surface Leval"
        Me.CHK_KnownInitial_LiquidSurfaceLeval.AutoSize = False
        Me.CHK_KnownInitial_LiquidSurfaceLeval.Location = New System.Drawing.Point(8, 46)
        Me.CHK_KnownInitial_LiquidSurfaceLeval.Size = New System.Drawing.Size(220, 20)
        Me.FRM_InitialState.Name = "FRM_InitialState"
        Me.FRM_InitialState.Text = "Initial State"
        Me.FRM_InitialState.Location = New System.Drawing.Point(8, 182)
        Me.FRM_InitialState.Size = New System.Drawing.Size(240, 76)
        Me.TXT_TankBottom.Name = "TXT_TankBottom"
        Me.TXT_TankBottom.Location = New System.Drawing.Point(177, 20)
        Me.TXT_TankBottom.Size = New System.Drawing.Size(68, 20)
        Me.CMB_TankBottomUnits.Name = "CMB_TankBottomUnits"
        Me.CMB_TankBottomUnits.Location = New System.Drawing.Point(249, 20)
        Me.CMB_TankBottomUnits.Size = New System.Drawing.Size(100, 21)
        Me.TXT_TankHeight.Name = "TXT_TankHeight"
        Me.TXT_TankHeight.Location = New System.Drawing.Point(177, 6)
        Me.TXT_TankHeight.Size = New System.Drawing.Size(68, 20)
        Me.CMB_TankHeightUnits.Name = "CMB_TankHeightUnits"
        Me.CMB_TankHeightUnits.Location = New System.Drawing.Point(249, 6)
        Me.CMB_TankHeightUnits.Size = New System.Drawing.Size(100, 21)
        Me.TXT_TankArea.Name = "TXT_TankArea"
        Me.TXT_TankArea.Location = New System.Drawing.Point(232, 6)
        Me.TXT_TankArea.Size = New System.Drawing.Size(68, 20)
        Me.CMB_TankAreaUnits.Name = "CMB_TankAreaUnits"
        Me.CMB_TankAreaUnits.Location = New System.Drawing.Point(8, 32)
        Me.CMB_TankAreaUnits.Size = New System.Drawing.Size(100, 21)
        Me.OPT_TankArea_Variable.Name = "OPT_TankArea_Variable"
        Me.OPT_TankArea_Variable.Text = "Variable"
        Me.OPT_TankArea_Variable.AutoSize = False
        Me.OPT_TankArea_Variable.Tag = "1"
        Me.OPT_TankArea_Variable.Location = New System.Drawing.Point(8, 59)
        Me.OPT_TankArea_Variable.Size = New System.Drawing.Size(220, 20)
        Me.OPT_TankArea_Constant.Name = "OPT_TankArea_Constant"
        Me.OPT_TankArea_Constant.Text = "Constant"
        Me.OPT_TankArea_Constant.AutoSize = False
        Me.OPT_TankArea_Constant.Tag = "0"
        Me.OPT_TankArea_Constant.Location = New System.Drawing.Point(8, 6)
        Me.OPT_TankArea_Constant.Size = New System.Drawing.Size(220, 20)
        Me.LBL_TankBottom.Name = "LBL_TankBottom"
        Me.LBL_TankBottom.Text = "Tank Bottom:"
        Me.LBL_TankBottom.AutoSize = False
        Me.LBL_TankBottom.Location = New System.Drawing.Point(8, 20)
        Me.LBL_TankBottom.Size = New System.Drawing.Size(165, 20)
        Me.LBL_CrossSection.Name = "LBL_CrossSection"
        Me.LBL_CrossSection.Text = "Cross Section:"
        Me.LBL_CrossSection.AutoSize = False
        Me.LBL_CrossSection.Location = New System.Drawing.Point(8, 90)
        Me.LBL_CrossSection.Size = New System.Drawing.Size(165, 20)
        Me.LBL_TankHeight.Name = "LBL_TankHeight"
        Me.LBL_TankHeight.Text = "Tank Height:"
        Me.LBL_TankHeight.AutoSize = False
        Me.LBL_TankHeight.Location = New System.Drawing.Point(8, 6)
        Me.LBL_TankHeight.Size = New System.Drawing.Size(165, 20)
        Me.CHK_BalanceReservoirEnergy.Name = "CHK_BalanceReservoirEnergy"
        Me.CHK_BalanceReservoirEnergy.Text = "Balance Reservoir Energy"
        Me.CHK_BalanceReservoirEnergy.AutoSize = False
        Me.CHK_BalanceReservoirEnergy.Location = New System.Drawing.Point(8, 735)
        Me.CHK_BalanceReservoirEnergy.Size = New System.Drawing.Size(220, 20)
        Me._FRM_TabFolder_0.Name = "_FRM_TabFolder_0"
        Me._FRM_TabFolder_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_0.AutoScroll = True
        Me.TAB_ReservoirModel.Name = "TAB_ReservoirModel"
        Me.TAB_ReservoirModel.Text = "Reservoir Model"
        Me.CHK_BalanceTankConcentration.Name = "CHK_BalanceTankConcentration"
        Me.CHK_BalanceTankConcentration.Text = "Balance Tank Concentration"
        Me.CHK_BalanceTankConcentration.AutoSize = False
        Me.CHK_BalanceTankConcentration.Location = New System.Drawing.Point(8, 761)
        Me.CHK_BalanceTankConcentration.Size = New System.Drawing.Size(220, 20)
        Me.CMB_TankPressureUnits.Name = "CMB_TankPressureUnits"
        Me.CMB_TankPressureUnits.Location = New System.Drawing.Point(249, 20)
        Me.CMB_TankPressureUnits.Size = New System.Drawing.Size(100, 21)
        Me.LBL_EventFirstObject_FirstEvent.Name = "LBL_EventFirstObject_FirstEvent"
        Me.LBL_EventFirstObject_FirstEvent.Text = "Junction:"
        Me.LBL_EventFirstObject_FirstEvent.AutoSize = False
        Me.LBL_EventFirstObject_FirstEvent.Location = New System.Drawing.Point(8, 33)
        Me.LBL_EventFirstObject_FirstEvent.Size = New System.Drawing.Size(165, 20)
        Me.LBL_EventValue_FirstEvent.Name = "LBL_EventValue_FirstEvent"
        Me.LBL_EventValue_FirstEvent.Text = "Value:"
        Me.LBL_EventValue_FirstEvent.AutoSize = False
        Me.LBL_EventValue_FirstEvent.Location = New System.Drawing.Point(8, 114)
        Me.LBL_EventValue_FirstEvent.Size = New System.Drawing.Size(165, 20)
        Me.LBL_EventParameter_FirstEvent.Name = "LBL_EventParameter_FirstEvent"
        Me.LBL_EventParameter_FirstEvent.Text = "Event Type:"
        Me.LBL_EventParameter_FirstEvent.AutoSize = False
        Me.LBL_EventParameter_FirstEvent.Location = New System.Drawing.Point(8, 6)
        Me.LBL_EventParameter_FirstEvent.Size = New System.Drawing.Size(165, 20)
        Me.FRM_EventTab_FirstEvent.Name = "FRM_EventTab_FirstEvent"
        Me.TAB_Event_FirstEvent.Name = "TAB_Event_FirstEvent"
        Me.TAB_Event_FirstEvent.Text = "First Event"
        Me.CMB_EventParameter_SecondEvent.Name = "CMB_EventParameter_SecondEvent"
        Me.CMB_EventParameter_SecondEvent.Location = New System.Drawing.Point(177, 6)
        Me.CMB_EventParameter_SecondEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventValueUnits_SecondEvent.Name = "CMB_EventValueUnits_SecondEvent"
        Me.CMB_EventValueUnits_SecondEvent.Location = New System.Drawing.Point(249, 114)
        Me.CMB_EventValueUnits_SecondEvent.Size = New System.Drawing.Size(100, 21)
        Me.TXT_EventValue_SecondEvent.Name = "TXT_EventValue_SecondEvent"
        Me.TXT_EventValue_SecondEvent.Location = New System.Drawing.Point(177, 114)
        Me.TXT_EventValue_SecondEvent.Size = New System.Drawing.Size(68, 20)
        Me.CMB_EventFirstLocation_SecondEvent.Name = "CMB_EventFirstLocation_SecondEvent"
        Me.CMB_EventFirstLocation_SecondEvent.Location = New System.Drawing.Point(281, 33)
        Me.CMB_EventFirstLocation_SecondEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventFirstObject_SecondEvent.Name = "CMB_EventFirstObject_SecondEvent"
        Me.CMB_EventFirstObject_SecondEvent.Location = New System.Drawing.Point(177, 33)
        Me.CMB_EventFirstObject_SecondEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventSecondLocation_SecondEvent.Name = "CMB_EventSecondLocation_SecondEvent"
        Me.CMB_EventSecondLocation_SecondEvent.Location = New System.Drawing.Point(281, 60)
        Me.CMB_EventSecondLocation_SecondEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventSecondObject_SecondEvent.Name = "CMB_EventSecondObject_SecondEvent"
        Me.CMB_EventSecondObject_SecondEvent.Location = New System.Drawing.Point(177, 60)
        Me.CMB_EventSecondObject_SecondEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventOperator_SecondEvent.Name = "CMB_EventOperator_SecondEvent"
        Me.CMB_EventOperator_SecondEvent.Location = New System.Drawing.Point(177, 87)
        Me.CMB_EventOperator_SecondEvent.Size = New System.Drawing.Size(100, 21)
        Me.LBL_EventParameter_SecondEvent.Name = "LBL_EventParameter_SecondEvent"
        Me.LBL_EventParameter_SecondEvent.Text = "Event Type:"
        Me.LBL_EventParameter_SecondEvent.AutoSize = False
        Me.LBL_EventParameter_SecondEvent.Location = New System.Drawing.Point(8, 6)
        Me.LBL_EventParameter_SecondEvent.Size = New System.Drawing.Size(165, 20)
        Me.LBL_EventValue_SecondEvent.Name = "LBL_EventValue_SecondEvent"
        Me.LBL_EventValue_SecondEvent.Text = "Value:"
        Me.LBL_EventValue_SecondEvent.AutoSize = False
        Me.LBL_EventValue_SecondEvent.Location = New System.Drawing.Point(8, 114)
        Me.LBL_EventValue_SecondEvent.Size = New System.Drawing.Size(165, 20)
        Me.LBL_EventFirstObject_SecondEvent.Name = "LBL_EventFirstObject_SecondEvent"
        Me.LBL_EventFirstObject_SecondEvent.Text = "Junction:"
        Me.LBL_EventFirstObject_SecondEvent.AutoSize = False
        Me.LBL_EventFirstObject_SecondEvent.Location = New System.Drawing.Point(8, 33)
        Me.LBL_EventFirstObject_SecondEvent.Size = New System.Drawing.Size(165, 20)
        Me.LBL_EventSecondObject_SecondEvent.Name = "LBL_EventSecondObject_SecondEvent"
        Me.LBL_EventSecondObject_SecondEvent.Text = "Second Pipe:"
        Me.LBL_EventSecondObject_SecondEvent.AutoSize = False
        Me.LBL_EventSecondObject_SecondEvent.Location = New System.Drawing.Point(8, 60)
        Me.LBL_EventSecondObject_SecondEvent.Size = New System.Drawing.Size(165, 20)
        Me.LBL_Operator_SecondEvent.Name = "LBL_Operator_SecondEvent"
        Me.LBL_Operator_SecondEvent.Text = "Condition:"
        Me.LBL_Operator_SecondEvent.AutoSize = False
        Me.LBL_Operator_SecondEvent.Location = New System.Drawing.Point(8, 87)
        Me.LBL_Operator_SecondEvent.Size = New System.Drawing.Size(165, 20)
        Me.FRM_EventTab_SecondEvent.Name = "FRM_EventTab_SecondEvent"
        Me.TAB_Event_SecondEvent.Name = "TAB_Event_SecondEvent"
        Me.TAB_Event_SecondEvent.Text = "S&econd Event"
        Me.TAB_Event.Name = "TAB_Event"
        Me.TAB_Event.Location = New System.Drawing.Point(8, 124)
        Me.TAB_Event.Size = New System.Drawing.Size(744, 185)
        Me.FRM_Event.Name = "FRM_Event"
        Me.FRM_Event.Text = "Initiation of Transient"
        Me.FRM_Event.Location = New System.Drawing.Point(8, 88)
        Me.FRM_Event.Size = New System.Drawing.Size(764, 319)
        Me.OPT_ApplyTransient_Ignore.Name = "OPT_ApplyTransient_Ignore"
        Me.OPT_ApplyTransient_Ignore.Text = "I&gnore Transient Data"
        Me.OPT_ApplyTransient_Ignore.AutoSize = False
        Me.OPT_ApplyTransient_Ignore.Tag = "1"
        Me.OPT_ApplyTransient_Ignore.Location = New System.Drawing.Point(8, 46)
        Me.OPT_ApplyTransient_Ignore.Size = New System.Drawing.Size(220, 20)
        Me.OPT_ApplyTransient_None.Name = "OPT_ApplyTransient_None"
        Me.OPT_ApplyTransient_None.Text = "&None"
        Me.OPT_ApplyTransient_None.AutoSize = False
        Me.OPT_ApplyTransient_None.Tag = "0"
        Me.OPT_ApplyTransient_None.Location = New System.Drawing.Point(8, 20)
        Me.OPT_ApplyTransient_None.Size = New System.Drawing.Size(220, 20)
        Me.FRM_ApplyTransient.Name = "FRM_ApplyTransient"
        Me.FRM_ApplyTransient.Text = "Transient Special Condition"
        Me.FRM_ApplyTransient.Location = New System.Drawing.Point(281, 6)
        Me.FRM_ApplyTransient.Size = New System.Drawing.Size(240, 76)
        Me.CMB_TransientModel.Name = "CMB_TransientModel"
        Me.CMB_TransientModel.Location = New System.Drawing.Point(177, 6)
        Me.CMB_TransientModel.Size = New System.Drawing.Size(100, 21)
        Me.LBL_TransientType.Name = "LBL_TransientType"
        Me.LBL_TransientType.Text = "Transient Type:"
        Me.LBL_TransientType.AutoSize = False
        Me.LBL_TransientType.Location = New System.Drawing.Point(8, 6)
        Me.LBL_TransientType.Size = New System.Drawing.Size(165, 20)
        Me._FRM_TabFolder_3.Name = "_FRM_TabFolder_3"
        Me._FRM_TabFolder_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_3.AutoScroll = True
        Me.TAB_Transient.Name = "TAB_Transient"
        Me.TAB_Transient.Text = "&Transient"
        Me.CHK_DisplayName.Name = "CHK_DisplayName"
        Me.CHK_DisplayName.Text = "J&unction Name"
        Me.CHK_DisplayName.AutoSize = False
        Me.CHK_DisplayName.Location = New System.Drawing.Point(8, 20)
        Me.CHK_DisplayName.Size = New System.Drawing.Size(220, 20)
        Me.CHK_DisplayNumber.Name = "CHK_DisplayNumber"
        Me.CHK_DisplayNumber.Text = "Junction Numb&er"
        Me.CHK_DisplayNumber.AutoSize = False
        Me.CHK_DisplayNumber.Location = New System.Drawing.Point(8, 46)
        Me.CHK_DisplayNumber.Size = New System.Drawing.Size(220, 20)
        Me.FRM_Display.Name = "FRM_Display"
        Me.FRM_Display.Text = "Display on Workspace"
        Me.FRM_Display.Location = New System.Drawing.Point(8, 6)
        Me.FRM_Display.Size = New System.Drawing.Size(240, 76)
        Me.TXT_DesignFactorJct.Name = "TXT_DesignFactorJct"
        Me.TXT_DesignFactorJct.Location = New System.Drawing.Point(177, 20)
        Me.TXT_DesignFactorJct.Size = New System.Drawing.Size(68, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "Junction &Friction Loss:"
        Me.Label12.AutoSize = False
        Me.Label12.Location = New System.Drawing.Point(8, 20)
        Me.Label12.Size = New System.Drawing.Size(165, 20)
        Me.FRM_Design.Name = "FRM_Design"
        Me.FRM_Design.Text = "Design Factor"
        Me.FRM_Design.Location = New System.Drawing.Point(252, 6)
        Me.FRM_Design.Size = New System.Drawing.Size(257, 50)
        Me.BTN_ChangeIcon.Name = "BTN_ChangeIcon"
        Me.BTN_ChangeIcon.Text = "Change &Icon..."
        Me.BTN_ChangeIcon.Location = New System.Drawing.Point(72, 20)
        Me.BTN_ChangeIcon.Size = New System.Drawing.Size(110, 25)
        Me.CMB_IconSize.Name = "CMB_IconSize"
        Me.CMB_IconSize.Location = New System.Drawing.Point(177, 86)
        Me.CMB_IconSize.Size = New System.Drawing.Size(100, 21)
        Me.CHK_DefaultIconSize.Name = "CHK_DefaultIconSize"
        Me.CHK_DefaultIconSize.Text = "Use &Workspace Default for Size"
        Me.CHK_DefaultIconSize.AutoSize = False
        Me.CHK_DefaultIconSize.Location = New System.Drawing.Point(8, 113)
        Me.CHK_DefaultIconSize.Size = New System.Drawing.Size(220, 20)
        Me.IMG_Icon.Name = "IMG_Icon"
        Me.IMG_Icon.Location = New System.Drawing.Point(8, 20)
        Me.IMG_Icon.Size = New System.Drawing.Size(60, 60)
        Me.IMG_Icon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LBL_IconSize.Name = "LBL_IconSize"
        Me.LBL_IconSize.Text = "Custom Icon Si&ze:"
        Me.LBL_IconSize.AutoSize = False
        Me.LBL_IconSize.Location = New System.Drawing.Point(8, 86)
        Me.LBL_IconSize.Size = New System.Drawing.Size(165, 20)
        Me.FRM_Icon.Name = "FRM_Icon"
        Me.FRM_Icon.Text = "Workspace Icon"
        Me.FRM_Icon.Location = New System.Drawing.Point(8, 88)
        Me.FRM_Icon.Size = New System.Drawing.Size(289, 143)
        Me._FRM_TabFolder_4.Name = "_FRM_TabFolder_4"
        Me._FRM_TabFolder_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_4.AutoScroll = True
        Me.TAB_Optional.Name = "TAB_Optional"
        Me.TAB_Optional.Text = "O&ptional"
        Me.OPT_IncludeCost_All.Name = "OPT_IncludeCost_All"
        Me.OPT_IncludeCost_All.Text = "&Include in Cost Report and Sizing Calculations"
        Me.OPT_IncludeCost_All.AutoSize = False
        Me.OPT_IncludeCost_All.Tag = "2"
        Me.OPT_IncludeCost_All.Location = New System.Drawing.Point(8, 72)
        Me.OPT_IncludeCost_All.Size = New System.Drawing.Size(220, 20)
        Me.OPT_IncludeCost_CostReportOnly.Name = "OPT_IncludeCost_CostReportOnly"
        Me.OPT_IncludeCost_CostReportOnly.Text = "Include Cost in Cost &Report Only"
        Me.OPT_IncludeCost_CostReportOnly.AutoSize = False
        Me.OPT_IncludeCost_CostReportOnly.Tag = "1"
        Me.OPT_IncludeCost_CostReportOnly.Location = New System.Drawing.Point(8, 46)
        Me.OPT_IncludeCost_CostReportOnly.Size = New System.Drawing.Size(220, 20)
        Me.OPT_IncludeCost_DoNotInclude.Name = "OPT_IncludeCost_DoNotInclude"
        Me.OPT_IncludeCost_DoNotInclude.Text = "Do Not Inclu&de Cost"
        Me.OPT_IncludeCost_DoNotInclude.AutoSize = False
        Me.OPT_IncludeCost_DoNotInclude.Tag = "0"
        Me.OPT_IncludeCost_DoNotInclude.Location = New System.Drawing.Point(8, 20)
        Me.OPT_IncludeCost_DoNotInclude.Size = New System.Drawing.Size(220, 20)
        Me.FRM_Sizing.Name = "FRM_Sizing"
        Me.FRM_Sizing.Text = "Sizing and Cost"
        Me.FRM_Sizing.Location = New System.Drawing.Point(8, 6)
        Me.FRM_Sizing.Size = New System.Drawing.Size(240, 102)
        Me.BTN_SetJctCost.Name = "BTN_SetJctCost"
        Me.BTN_SetJctCost.Text = "Cost Application..."
        Me.BTN_SetJctCost.Location = New System.Drawing.Point(252, 6)
        Me.BTN_SetJctCost.Size = New System.Drawing.Size(110, 25)
        Me.LST_CostsInfo.Name = "LST_CostsInfo"
        Me.LST_CostsInfo.Location = New System.Drawing.Point(8, 140)
        Me.LST_CostsInfo.Size = New System.Drawing.Size(460, 150)
        Me.LBL_CostDBDesc.Name = "LBL_CostDBDesc"
        Me.LBL_CostDBDesc.Text = "Cost Information:"
        Me.LBL_CostDBDesc.AutoSize = False
        Me.LBL_CostDBDesc.Location = New System.Drawing.Point(8, 114)
        Me.LBL_CostDBDesc.Size = New System.Drawing.Size(165, 20)
        Me._FRM_TabFolder_5.Name = "_FRM_TabFolder_5"
        Me._FRM_TabFolder_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_5.AutoScroll = True
        Me.TAB_Sizing.Name = "TAB_Sizing"
        Me.TAB_Sizing.Text = "Si&zing"
        Me.TXT_Notes.Name = "TXT_Notes"
        Me.TXT_Notes.Location = New System.Drawing.Point(8, 6)
        Me.TXT_Notes.Size = New System.Drawing.Size(600, 260)
        Me.TXT_Notes.Multiline = True
        Me.TXT_Notes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.BTN_ClearText.Name = "BTN_ClearText"
        Me.BTN_ClearText.Text = "Clear Te&xt"
        Me.BTN_ClearText.Location = New System.Drawing.Point(612, 6)
        Me.BTN_ClearText.Size = New System.Drawing.Size(110, 25)
        Me._FRM_TabFolder_6.Name = "_FRM_TabFolder_6"
        Me._FRM_TabFolder_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_6.AutoScroll = True
        Me.TAB_Notes.Name = "TAB_Notes"
        Me.TAB_Notes.Text = "No&tes"
        Me.LST_Undefined.Name = "LST_Undefined"
        Me.LST_Undefined.Location = New System.Drawing.Point(8, 32)
        Me.LST_Undefined.Size = New System.Drawing.Size(460, 150)
        Me.LBL_Undefined.Name = "LBL_Undefined"
        Me.LBL_Undefined.Text = "Undefined Items:"
        Me.LBL_Undefined.AutoSize = False
        Me.LBL_Undefined.Location = New System.Drawing.Point(8, 6)
        Me.LBL_Undefined.Size = New System.Drawing.Size(165, 20)
        Me._FRM_TabFolder_7.Name = "_FRM_TabFolder_7"
        Me._FRM_TabFolder_7.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_7.AutoScroll = True
        Me.TAB_Status.Name = "TAB_Status"
        Me.TAB_Status.Text = "S&tatus"
        Me.TAB_Specs.Name = "TAB_Specs"
        Me.CMB_ElevationUnits.Name = "CMB_ElevationUnits"
        Me.CMB_ElevationUnits.Location = New System.Drawing.Point(80, 20)
        Me.CMB_ElevationUnits.Size = New System.Drawing.Size(100, 21)
        Me.TXT_Elevation.Name = "TXT_Elevation"
        Me.TXT_Elevation.Location = New System.Drawing.Point(8, 20)
        Me.TXT_Elevation.Size = New System.Drawing.Size(68, 20)
        Me.FRM_Elevation.Name = "FRM_Elevation"
        Me.FRM_Elevation.Text = "Ele&vation"
        Me.LBL_ZeroDepthMessage.Name = "LBL_ZeroDepthMessage"
        Me.LBL_ZeroDepthMessage.Text = "Zero Depth Message:"
        Me.LBL_ZeroDepthMessage.AutoSize = False
        Me.LBL_ZeroDepthMessage.Location = New System.Drawing.Point(476, 420)
        Me.LBL_ZeroDepthMessage.Size = New System.Drawing.Size(280, 20)
        Me.LBL_ReadOnly.Name = "LBL_ReadOnly"
        Me.LBL_ReadOnly.Text = "READ-ONLY INFORMATION"
        Me.LBL_ReadOnly.AutoSize = False
        Me.LBL_ReadOnly.Visible = False
        Me.LBL_SameAs.Name = "LBL_SameAs"
        Me.LBL_SameAs.Text = "Copy Data From J&ct..."
        Me.LBL_SameAs.AutoSize = False
        Me.LBL_JctNumber.Name = "LBL_JctNumber"
        Me.LBL_JctNumber.Text = "Num&ber:"
        Me.LBL_JctNumber.AutoSize = False
        Me.LBL_Name.Name = "LBL_Name"
        Me.LBL_Name.Text = "Na&me:"
        Me.LBL_Name.AutoSize = False
        Me.LBL_CustomList.Name = "LBL_CustomList"
        Me.LBL_CustomList.Text = "D&atabase List:"
        Me.LBL_CustomList.AutoSize = False
        Me.LBL_NeededPipes.Name = "LBL_NeededPipes"
        Me.LBL_NeededPipes.Text = "Needed Pipes:"
        Me.LBL_NeededPipes.AutoSize = False
        Me.LBL_NeededPipes.Location = New System.Drawing.Point(8, 88)
        Me.LBL_NeededPipes.Size = New System.Drawing.Size(165, 20)
        Me.PIC_TransientButtonImage_FirstTransient.Name = "PIC_TransientButtonImage_FirstTransient"
        Me.PIC_TransientButtonImage_FirstTransient.Location = New System.Drawing.Point(122, 6)
        Me.PIC_TransientButtonImage_FirstTransient.Size = New System.Drawing.Size(60, 60)
        Me.PIC_TransientButtonImage_FirstTransient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PIC_TransientButtonImage_SecondTransient.Name = "PIC_TransientButtonImage_SecondTransient"
        Me.PIC_TransientButtonImage_SecondTransient.Location = New System.Drawing.Point(122, 6)
        Me.PIC_TransientButtonImage_SecondTransient.Size = New System.Drawing.Size(60, 60)
        Me.PIC_TransientButtonImage_SecondTransient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.TXT_PipeDepth.Name = "TXT_PipeDepth"
        Me.TXT_PipeDepth.Location = New System.Drawing.Point(30, 18)
        Me.TXT_PipeDepth.Size = New System.Drawing.Size(80, 20)
        Me.FRM_TankGeometry.Name = "FRM_TankGeometry"
        Me.FRM_TankGeometry.Text = "Tank Geometry"
        Me.FRM_TankGeometry.Location = New System.Drawing.Point(8, 403)
        Me.FRM_TankGeometry.Size = New System.Drawing.Size(381, 220)
        Me.PIC_AreaTableButtonImage.Name = "PIC_AreaTableButtonImage"
        Me.PIC_AreaTableButtonImage.Location = New System.Drawing.Point(122, 59)
        Me.PIC_AreaTableButtonImage.Size = New System.Drawing.Size(60, 60)
        Me.PIC_AreaTableButtonImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.CMB_TankVolumeUnits.Name = "CMB_TankVolumeUnits"
        Me.CMB_TankVolumeUnits.Location = New System.Drawing.Point(177, 32)
        Me.CMB_TankVolumeUnits.Size = New System.Drawing.Size(100, 21)
        Me.BTN_EditAreaGrid.Name = "BTN_EditAreaGrid"
        Me.BTN_EditAreaGrid.Text = "Edit Area Grid"
        Me.BTN_EditAreaGrid.Location = New System.Drawing.Point(8, 59)
        Me.BTN_EditAreaGrid.Size = New System.Drawing.Size(110, 25)
        Me.GRD_TankVolume.Name = "GRD_TankVolume"
        Me.GRD_TankVolume.Location = New System.Drawing.Point(8, 125)
        Me.GRD_TankVolume.Size = New System.Drawing.Size(330, 150)
        Me.GRD_TankVolume.ContextMenuStrip = Me.mEditGrid
        Me.OPT_DepthType_Depth.Name = "OPT_DepthType_Depth"
        Me.OPT_DepthType_Depth.Text = "Depth"
        Me.OPT_DepthType_Depth.AutoSize = False
        Me.OPT_DepthType_Depth.Tag = "0"
        Me.OPT_DepthType_Depth.Location = New System.Drawing.Point(0, 3)
        Me.OPT_DepthType_Depth.Size = New System.Drawing.Size(100, 20)
        Me.OPT_DepthType_Elevation.Name = "OPT_DepthType_Elevation"
        Me.OPT_DepthType_Elevation.Text = "Elevation"
        Me.OPT_DepthType_Elevation.AutoSize = False
        Me.OPT_DepthType_Elevation.Tag = "1"
        Me.OPT_DepthType_Elevation.Location = New System.Drawing.Point(105, 3)
        Me.OPT_DepthType_Elevation.Size = New System.Drawing.Size(115, 20)
        Me.CMB_DepthUnits.Name = "CMB_DepthUnits"
        Me.CMB_DepthUnits.Location = New System.Drawing.Point(252, 6)
        Me.CMB_DepthUnits.Size = New System.Drawing.Size(100, 21)
        Me._FRM_DesignAlerts.Name = "_FRM_DesignAlerts"
        Me._FRM_DesignAlerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_DesignAlerts.AutoScroll = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "D&efined Design Alerts:"
        Me.Label3.AutoSize = False
        Me.Label3.Location = New System.Drawing.Point(8, 6)
        Me.Label3.Size = New System.Drawing.Size(165, 20)
        Me.BTN_DAInvert.Name = "BTN_DAInvert"
        Me.BTN_DAInvert.Text = "Invert"
        Me.BTN_DAInvert.Location = New System.Drawing.Point(8, 238)
        Me.BTN_DAInvert.Size = New System.Drawing.Size(110, 25)
        Me.BTN_DAAll.Name = "BTN_DAAll"
        Me.BTN_DAAll.Text = "All"
        Me.BTN_DAAll.Location = New System.Drawing.Point(472, 32)
        Me.BTN_DAAll.Size = New System.Drawing.Size(110, 25)
        Me.BTN_DANone.Name = "BTN_DANone"
        Me.BTN_DANone.Text = "None"
        Me.BTN_DANone.Location = New System.Drawing.Point(586, 32)
        Me.BTN_DANone.Size = New System.Drawing.Size(110, 25)
        Me.BTN_DAManager.Name = "BTN_DAManager"
        Me.BTN_DAManager.Text = "Design Alert &Manager..."
        Me.BTN_DAManager.Location = New System.Drawing.Point(122, 238)
        Me.BTN_DAManager.Size = New System.Drawing.Size(110, 25)
        Me.LST_DesignAlerts.Name = "LST_DesignAlerts"
        Me.LST_DesignAlerts.Location = New System.Drawing.Point(8, 32)
        Me.LST_DesignAlerts.Size = New System.Drawing.Size(460, 200)
        Me.LBL_ReferenceElev.Name = "LBL_ReferenceElev"
        Me.LBL_ReferenceElev.Text = "Reference Elev:"
        Me.LBL_ReferenceElev.AutoSize = False
        Me.LBL_ReferenceElev.Location = New System.Drawing.Point(476, 370)
        Me.LBL_ReferenceElev.Size = New System.Drawing.Size(165, 20)
        Me.CHK_SamePipeElev.Name = "CHK_SamePipeElev"
        Me.CHK_SamePipeElev.Text = "Same Pipe Elev"
        Me.CHK_SamePipeElev.AutoSize = False
        Me.CHK_SamePipeElev.Location = New System.Drawing.Point(530, 272)
        Me.CHK_SamePipeElev.Size = New System.Drawing.Size(220, 20)
        Me.CMB_PipeDepthUnits.Name = "CMB_PipeDepthUnits"
        Me.CMB_PipeDepthUnits.Location = New System.Drawing.Point(120, 45)
        Me.CMB_PipeDepthUnits.Size = New System.Drawing.Size(100, 21)
        Me.FRM_DepthType.Name = "FRM_DepthType"
        Me.FRM_DepthType.Text = "Depth Type"
        Me.FRM_DepthType.Location = New System.Drawing.Point(8, 6)
        Me.FRM_DepthType.Size = New System.Drawing.Size(240, 76)
        Me.OPT_TableTab_DepthType_Depth.Name = "OPT_TableTab_DepthType_Depth"
        Me.OPT_TableTab_DepthType_Depth.Text = "Depth"
        Me.OPT_TableTab_DepthType_Depth.AutoSize = False
        Me.OPT_TableTab_DepthType_Depth.Tag = "0"
        Me.OPT_TableTab_DepthType_Depth.Location = New System.Drawing.Point(8, 20)
        Me.OPT_TableTab_DepthType_Depth.Size = New System.Drawing.Size(220, 20)
        Me.OPT_TableTab_DepthType_Elevation.Name = "OPT_TableTab_DepthType_Elevation"
        Me.OPT_TableTab_DepthType_Elevation.Text = "Elevation"
        Me.OPT_TableTab_DepthType_Elevation.AutoSize = False
        Me.OPT_TableTab_DepthType_Elevation.Tag = "1"
        Me.OPT_TableTab_DepthType_Elevation.Location = New System.Drawing.Point(8, 46)
        Me.OPT_TableTab_DepthType_Elevation.Size = New System.Drawing.Size(220, 20)
        Me.TXT_TankPressure.Name = "TXT_TankPressure"
        Me.TXT_TankPressure.Location = New System.Drawing.Point(177, 20)
        Me.TXT_TankPressure.Size = New System.Drawing.Size(68, 20)
        Me.TXT_TankTemperature.Name = "TXT_TankTemperature"
        Me.TXT_TankTemperature.Location = New System.Drawing.Point(177, 47)
        Me.TXT_TankTemperature.Size = New System.Drawing.Size(68, 20)
        Me.CMB_TankTemperatureUnits.Name = "CMB_TankTemperatureUnits"
        Me.CMB_TankTemperatureUnits.Location = New System.Drawing.Point(249, 47)
        Me.CMB_TankTemperatureUnits.Size = New System.Drawing.Size(100, 21)
        Me.CMB_TankFluid.Name = "CMB_TankFluid"
        Me.CMB_TankFluid.Location = New System.Drawing.Point(177, 74)
        Me.CMB_TankFluid.Size = New System.Drawing.Size(100, 21)
        Me.LBL_TankPressure.Name = "LBL_TankPressure"
        Me.LBL_TankPressure.Text = "Tank Pressure:"
        Me.LBL_TankPressure.AutoSize = False
        Me.LBL_TankPressure.Location = New System.Drawing.Point(8, 20)
        Me.LBL_TankPressure.Size = New System.Drawing.Size(165, 20)
        Me.LBL_TankTemperature.Name = "LBL_TankTemperature"
        Me.LBL_TankTemperature.Text = "Tank Temperature:"
        Me.LBL_TankTemperature.AutoSize = False
        Me.LBL_TankTemperature.Location = New System.Drawing.Point(8, 47)
        Me.LBL_TankTemperature.Size = New System.Drawing.Size(165, 20)
        Me.LBL_TankFluid.Name = "LBL_TankFluid"
        Me.LBL_TankFluid.Text = "Tank Fluid:"
        Me.LBL_TankFluid.AutoSize = False
        Me.LBL_TankFluid.Location = New System.Drawing.Point(8, 74)
        Me.LBL_TankFluid.Size = New System.Drawing.Size(165, 20)
        Me.FRM_TankConditions.Name = "FRM_TankConditions"
        Me.FRM_TankConditions.Text = "Tank Conditions"
        Me.FRM_TankConditions.Location = New System.Drawing.Point(8, 6)
        Me.FRM_TankConditions.Size = New System.Drawing.Size(361, 105)
        Me.CHK_BalanceTankEnergy.Name = "CHK_BalanceTankEnergy"
        Me.CHK_BalanceTankEnergy.Text = "Balance Tank Energy"
        Me.CHK_BalanceTankEnergy.AutoSize = False
        Me.CHK_BalanceTankEnergy.Location = New System.Drawing.Point(8, 117)
        Me.CHK_BalanceTankEnergy.Size = New System.Drawing.Size(220, 20)
        Me._FRM_TabFolder_1.Name = "_FRM_TabFolder_1"
        Me._FRM_TabFolder_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_1.AutoScroll = True
        Me.TAB_TankModel.Name = "TAB_TankModel"
        Me.TAB_TankModel.Text = "Tank Model"
        Me.BTN_MakePipesSame.Name = "BTN_MakePipesSame"
        Me.BTN_MakePipesSame.Text = "Make Pipes Same"
        Me.BTN_MakePipesSame.Location = New System.Drawing.Point(470, 6)
        Me.BTN_MakePipesSame.Size = New System.Drawing.Size(110, 25)
        Me.BTN_DepthDefault.Name = "BTN_DepthDefault"
        Me.BTN_DepthDefault.Text = "Depth Default"
        Me.BTN_DepthDefault.Location = New System.Drawing.Point(356, 6)
        Me.BTN_DepthDefault.Size = New System.Drawing.Size(110, 25)
        Me.GRD_PipeData.Name = "GRD_PipeData"
        Me.GRD_PipeData.Location = New System.Drawing.Point(8, 114)
        Me.GRD_PipeData.Size = New System.Drawing.Size(460, 150)
        Me.GRD_PipeData.ContextMenuStrip = Me.mEditGrid
        Me._FRM_TabFolder_2.Name = "_FRM_TabFolder_2"
        Me._FRM_TabFolder_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me._FRM_TabFolder_2.AutoScroll = True
        Me.TAB_PipeDepthAndLossCoefficiencts.Name = "TAB_PipeDepthAndLossCoefficiencts"
        Me.TAB_PipeDepthAndLossCoefficiencts.Text = "Pipe Depth And Loss Coefficiencts"
        Me.OPT_AbsoluteTransient_Relative.Name = "OPT_AbsoluteTransient_Relative"
        Me.OPT_AbsoluteTransient_Relative.Text = "Relative To Steady-State Val&ue"
        Me.OPT_AbsoluteTransient_Relative.AutoSize = False
        Me.OPT_AbsoluteTransient_Relative.Tag = "1"
        Me.OPT_AbsoluteTransient_Relative.Location = New System.Drawing.Point(8, 46)
        Me.OPT_AbsoluteTransient_Relative.Size = New System.Drawing.Size(220, 20)
        Me.OPT_AbsoluteTransient_Absolute.Name = "OPT_AbsoluteTransient_Absolute"
        Me.OPT_AbsoluteTransient_Absolute.Text = "Absolute Val&ues"
        Me.OPT_AbsoluteTransient_Absolute.AutoSize = False
        Me.OPT_AbsoluteTransient_Absolute.Tag = "0"
        Me.OPT_AbsoluteTransient_Absolute.Location = New System.Drawing.Point(8, 20)
        Me.OPT_AbsoluteTransient_Absolute.Size = New System.Drawing.Size(220, 20)
        Me.BTN_EditTransGrid_FirstTransient.Name = "BTN_EditTransGrid_FirstTransient"
        Me.BTN_EditTransGrid_FirstTransient.Text = "E&dit Table      "
        Me.BTN_EditTransGrid_FirstTransient.Location = New System.Drawing.Point(8, 6)
        Me.BTN_EditTransGrid_FirstTransient.Size = New System.Drawing.Size(110, 25)
        Me.CHK_RepeatTransient_FirstTransient.Name = "CHK_RepeatTransient_FirstTransient"
        Me.CHK_RepeatTransient_FirstTransient.Text = "&Repeat Transient"
        Me.CHK_RepeatTransient_FirstTransient.AutoSize = False
        Me.CHK_RepeatTransient_FirstTransient.Location = New System.Drawing.Point(8, 72)
        Me.CHK_RepeatTransient_FirstTransient.Size = New System.Drawing.Size(220, 20)
        Me.BTN_ShowGraph_FirstTransient.Name = "BTN_ShowGraph_FirstTransient"
        Me.BTN_ShowGraph_FirstTransient.Text = "Sho&w Graph..."
        Me.BTN_ShowGraph_FirstTransient.Location = New System.Drawing.Point(186, 6)
        Me.BTN_ShowGraph_FirstTransient.Size = New System.Drawing.Size(110, 25)
        Me.GRD_TransientData_FirstTransient.Name = "GRD_TransientData_FirstTransient"
        Me.GRD_TransientData_FirstTransient.Location = New System.Drawing.Point(8, 98)
        Me.GRD_TransientData_FirstTransient.Size = New System.Drawing.Size(460, 150)
        Me.GRD_TransientData_FirstTransient.ContextMenuStrip = Me.mEditGrid
        Me.FRM_TransientTab_FirstTransient.Name = "FRM_TransientTab_FirstTransient"
        Me.TAB_TransientData_FirstTransient.Name = "TAB_TransientData_FirstTransient"
        Me.TAB_TransientData_FirstTransient.Text = "&First Transient"
        Me.BTN_EditTransGrid_SecondTransient.Name = "BTN_EditTransGrid_SecondTransient"
        Me.BTN_EditTransGrid_SecondTransient.Text = "E&dit Table      "
        Me.BTN_EditTransGrid_SecondTransient.Location = New System.Drawing.Point(8, 6)
        Me.BTN_EditTransGrid_SecondTransient.Size = New System.Drawing.Size(110, 25)
        Me.BTN_ShowGraph_SecondTransient.Name = "BTN_ShowGraph_SecondTransient"
        Me.BTN_ShowGraph_SecondTransient.Text = "Sho&w Graph..."
        Me.BTN_ShowGraph_SecondTransient.Location = New System.Drawing.Point(186, 6)
        Me.BTN_ShowGraph_SecondTransient.Size = New System.Drawing.Size(110, 25)
        Me.CHK_RepeatTransient_SecondTransient.Name = "CHK_RepeatTransient_SecondTransient"
        Me.CHK_RepeatTransient_SecondTransient.Text = "&Repeat Transient"
        Me.CHK_RepeatTransient_SecondTransient.AutoSize = False
        Me.CHK_RepeatTransient_SecondTransient.Location = New System.Drawing.Point(8, 72)
        Me.CHK_RepeatTransient_SecondTransient.Size = New System.Drawing.Size(220, 20)
        Me.GRD_TransientData_SecondTransient.Name = "GRD_TransientData_SecondTransient"
        Me.GRD_TransientData_SecondTransient.Location = New System.Drawing.Point(8, 98)
        Me.GRD_TransientData_SecondTransient.Size = New System.Drawing.Size(460, 150)
        Me.GRD_TransientData_SecondTransient.ContextMenuStrip = Me.mEditGrid
        Me.FRM_TransientTab_SecondTransient.Name = "FRM_TransientTab_SecondTransient"
        Me.TAB_TransientData_SecondTransient.Name = "TAB_TransientData_SecondTransient"
        Me.TAB_TransientData_SecondTransient.Text = "S&econd Transient"
        Me.TAB_TransientData.Name = "TAB_TransientData"
        Me.TAB_TransientData.Location = New System.Drawing.Point(8, 72)
        Me.TAB_TransientData.Size = New System.Drawing.Size(744, 298)
        Me.FRM_TransientData.Name = "FRM_TransientData"
        Me.FRM_TransientData.Text = "Transient Data"
        Me.FRM_TransientData.Location = New System.Drawing.Point(8, 413)
        Me.FRM_TransientData.Size = New System.Drawing.Size(764, 380)
        Me.OPT_StartTransient_DualSequential.Name = "OPT_StartTransient_DualSequential"
        Me.OPT_StartTransient_DualSequential.Text = "Dual Event Se&quential"
        Me.OPT_StartTransient_DualSequential.AutoSize = False
        Me.OPT_StartTransient_DualSequential.Tag = "3"
        Me.OPT_StartTransient_DualSequential.Location = New System.Drawing.Point(8, 98)
        Me.OPT_StartTransient_DualSequential.Size = New System.Drawing.Size(220, 20)
        Me.OPT_StartTransient_Single.Name = "OPT_StartTransient_Single"
        Me.OPT_StartTransient_Single.Text = "&Single Event"
        Me.OPT_StartTransient_Single.AutoSize = False
        Me.OPT_StartTransient_Single.Tag = "1"
        Me.OPT_StartTransient_Single.Location = New System.Drawing.Point(8, 46)
        Me.OPT_StartTransient_Single.Size = New System.Drawing.Size(220, 20)
        Me.OPT_StartTransient_Time.Name = "OPT_StartTransient_Time"
        Me.OPT_StartTransient_Time.Text = "T&ime"
        Me.OPT_StartTransient_Time.AutoSize = False
        Me.OPT_StartTransient_Time.Tag = "0"
        Me.OPT_StartTransient_Time.Location = New System.Drawing.Point(8, 20)
        Me.OPT_StartTransient_Time.Size = New System.Drawing.Size(220, 20)
        Me.OPT_StartTransient_DualCyclic.Name = "OPT_StartTransient_DualCyclic"
        Me.OPT_StartTransient_DualCyclic.Text = "Dual Event C&yclic"
        Me.OPT_StartTransient_DualCyclic.AutoSize = False
        Me.OPT_StartTransient_DualCyclic.Tag = "2"
        Me.OPT_StartTransient_DualCyclic.Location = New System.Drawing.Point(8, 72)
        Me.OPT_StartTransient_DualCyclic.Size = New System.Drawing.Size(220, 20)
        Me.CMB_EventOperator_FirstEvent.Name = "CMB_EventOperator_FirstEvent"
        Me.CMB_EventOperator_FirstEvent.Location = New System.Drawing.Point(177, 87)
        Me.CMB_EventOperator_FirstEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventSecondObject_FirstEvent.Name = "CMB_EventSecondObject_FirstEvent"
        Me.CMB_EventSecondObject_FirstEvent.Location = New System.Drawing.Point(177, 60)
        Me.CMB_EventSecondObject_FirstEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventSecondLocation_FirstEvent.Name = "CMB_EventSecondLocation_FirstEvent"
        Me.CMB_EventSecondLocation_FirstEvent.Location = New System.Drawing.Point(281, 60)
        Me.CMB_EventSecondLocation_FirstEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventFirstObject_FirstEvent.Name = "CMB_EventFirstObject_FirstEvent"
        Me.CMB_EventFirstObject_FirstEvent.Location = New System.Drawing.Point(177, 33)
        Me.CMB_EventFirstObject_FirstEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventFirstLocation_FirstEvent.Name = "CMB_EventFirstLocation_FirstEvent"
        Me.CMB_EventFirstLocation_FirstEvent.Location = New System.Drawing.Point(281, 33)
        Me.CMB_EventFirstLocation_FirstEvent.Size = New System.Drawing.Size(100, 21)
        Me.TXT_EventValue_FirstEvent.Name = "TXT_EventValue_FirstEvent"
        Me.TXT_EventValue_FirstEvent.Location = New System.Drawing.Point(177, 114)
        Me.TXT_EventValue_FirstEvent.Size = New System.Drawing.Size(68, 20)
        Me.CMB_EventValueUnits_FirstEvent.Name = "CMB_EventValueUnits_FirstEvent"
        Me.CMB_EventValueUnits_FirstEvent.Location = New System.Drawing.Point(249, 114)
        Me.CMB_EventValueUnits_FirstEvent.Size = New System.Drawing.Size(100, 21)
        Me.CMB_EventParameter_FirstEvent.Name = "CMB_EventParameter_FirstEvent"
        Me.CMB_EventParameter_FirstEvent.Location = New System.Drawing.Point(177, 6)
        Me.CMB_EventParameter_FirstEvent.Size = New System.Drawing.Size(100, 21)
        Me.LBL_Operator_FirstEvent.Name = "LBL_Operator_FirstEvent"
        Me.LBL_Operator_FirstEvent.Text = "Condition:"
        Me.LBL_Operator_FirstEvent.AutoSize = False
        Me.LBL_Operator_FirstEvent.Location = New System.Drawing.Point(8, 87)
        Me.LBL_Operator_FirstEvent.Size = New System.Drawing.Size(165, 20)
        Me.LBL_EventSecondObject_FirstEvent.Name = "LBL_EventSecondObject_FirstEvent"
        Me.LBL_EventSecondObject_FirstEvent.Text = "Second Pipe:"
        Me.LBL_EventSecondObject_FirstEvent.AutoSize = False
        Me.LBL_EventSecondObject_FirstEvent.Location = New System.Drawing.Point(8, 60)
        Me.LBL_EventSecondObject_FirstEvent.Size = New System.Drawing.Size(165, 20)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Text = "C1Docking Tab Page1"
        Me.IMG_ReservoirDiagram.Name = "IMG_ReservoirDiagram"
        Me.IMG_ReservoirDiagram.Location = New System.Drawing.Point(470, 140)
        Me.IMG_ReservoirDiagram.Size = New System.Drawing.Size(290, 260)
        Me.IMG_ReservoirDiagram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.FRM_PipeLocationBasis.Name = "FRM_PipeLocationBasis"
        Me.FRM_PipeLocationBasis.Location = New System.Drawing.Point(524, 219)
        Me.FRM_PipeLocationBasis.Size = New System.Drawing.Size(230, 26)
        Me.FRM_LiquidSurfaceBasis.Name = "FRM_LiquidSurfaceBasis"
        Me.FRM_LiquidSurfaceBasis.Location = New System.Drawing.Point(8, 114)
        Me.FRM_LiquidSurfaceBasis.Size = New System.Drawing.Size(240, 62)
        Me.BTN_PipeDetails.Name = "BTN_PipeDetails"
        Me.BTN_PipeDetails.Text = "Pipe Details"
        Me.BTN_PipeDetails.Location = New System.Drawing.Point(2, 1)
        Me.BTN_PipeDetails.Size = New System.Drawing.Size(24, 22)
        Me.FRM_TankArea.Name = "FRM_TankArea"
        Me.FRM_TankArea.Location = New System.Drawing.Point(8, 116)
        Me.FRM_TankArea.Size = New System.Drawing.Size(354, 94)
        Me.BTN_VariableTankArea.Name = "BTN_VariableTankArea"
        Me.BTN_VariableTankArea.Text = "Variable Tank Area"
        Me.BTN_VariableTankArea.Location = New System.Drawing.Point(232, 59)
        Me.BTN_VariableTankArea.Size = New System.Drawing.Size(110, 25)
        Me.LBL_TankVolumeUnits.Name = "LBL_TankVolumeUnits"
        Me.LBL_TankVolumeUnits.Text = "Tank Volume Units:"
        Me.LBL_TankVolumeUnits.AutoSize = False
        Me.LBL_TankVolumeUnits.Location = New System.Drawing.Point(8, 32)
        Me.LBL_TankVolumeUnits.Size = New System.Drawing.Size(165, 20)
        Me.FRM_PipeDepth.Name = "FRM_PipeDepth"
        Me.FRM_PipeDepth.Location = New System.Drawing.Point(510, 247)
        Me.FRM_PipeDepth.Size = New System.Drawing.Size(230, 72)
        Me.FRM_LiquidElevation.Name = "FRM_LiquidElevation"
        Me.FRM_LiquidElevation.Location = New System.Drawing.Point(8, 6)
        Me.FRM_LiquidElevation.Size = New System.Drawing.Size(361, 37)
        Me.FRM_TankHeight.Name = "FRM_TankHeight"
        Me.FRM_TankHeight.Location = New System.Drawing.Point(8, 47)
        Me.FRM_TankHeight.Size = New System.Drawing.Size(361, 37)
        Me.TAB_DesignAlerts.Name = "TAB_DesignAlerts"
        Me.TAB_DesignAlerts.Text = "&Design Alerts"
        Me.LBL_PipeDepthUnits.Name = "LBL_PipeDepthUnits"
        Me.LBL_PipeDepthUnits.Text = "Pipe Depth Units:"
        Me.LBL_PipeDepthUnits.AutoSize = False
        Me.LBL_PipeDepthUnits.Location = New System.Drawing.Point(13, 47)
        Me.LBL_PipeDepthUnits.Size = New System.Drawing.Size(105, 20)
        Me.FRM_VariableTankDiagram.Name = "FRM_VariableTankDiagram"
        Me.FRM_VariableTankDiagram.Location = New System.Drawing.Point(8, 787)
        Me.FRM_VariableTankDiagram.Size = New System.Drawing.Size(350, 391)
        Me.LBL_TankVolume.Name = "LBL_TankVolume"
        Me.LBL_TankVolume.Text = "Tank Volume:"
        Me.LBL_TankVolume.AutoSize = False
        Me.LBL_TankVolume.Location = New System.Drawing.Point(8, 6)
        Me.LBL_TankVolume.Size = New System.Drawing.Size(165, 20)
        Me.LBL_TankLevel.Name = "LBL_TankLevel"
        Me.LBL_TankLevel.Text = "Tank Level:"
        Me.LBL_TankLevel.AutoSize = False
        Me.LBL_TankLevel.Location = New System.Drawing.Point(476, 140)
        Me.LBL_TankLevel.Size = New System.Drawing.Size(120, 20)
        Me.IMG_VariableTankAreaDiagram.Name = "IMG_VariableTankAreaDiagram"
        Me.IMG_VariableTankAreaDiagram.Location = New System.Drawing.Point(8, 281)
        Me.IMG_VariableTankAreaDiagram.Size = New System.Drawing.Size(100, 100)
        Me.IMG_VariableTankAreaDiagram.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LBL_TankDiagramBottom.Name = "LBL_TankDiagramBottom"
        Me.LBL_TankDiagramBottom.Text = "Tank Diagram Bottom:"
        Me.LBL_TankDiagramBottom.AutoSize = False
        Me.LBL_TankDiagramBottom.Location = New System.Drawing.Point(476, 400)
        Me.LBL_TankDiagramBottom.Size = New System.Drawing.Size(165, 20)
        Me.LBL_Name.Location = New System.Drawing.Point(8, 10)
        Me.LBL_Name.Size = New System.Drawing.Size(60, 20)
        Me.CMB_Name.Location = New System.Drawing.Point(70, 8)
        Me.CMB_Name.Size = New System.Drawing.Size(250, 21)
        Me.LBL_JctNumber.Location = New System.Drawing.Point(330, 10)
        Me.LBL_JctNumber.Size = New System.Drawing.Size(60, 20)
        Me.TXT_JctNumber.Location = New System.Drawing.Point(392, 8)
        Me.TXT_JctNumber.Size = New System.Drawing.Size(60, 20)
        Me.BTN_OK.Location = New System.Drawing.Point(700, 6)
        Me.BTN_OK.Size = New System.Drawing.Size(90, 25)
        Me.BTN_Cancel.Location = New System.Drawing.Point(700, 34)
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 25)
        Me.BTN_Help.Location = New System.Drawing.Point(700, 62)
        Me.BTN_Help.Size = New System.Drawing.Size(90, 25)
        Me.BTN_Jump.Location = New System.Drawing.Point(600, 6)
        Me.BTN_Jump.Size = New System.Drawing.Size(90, 25)
        Me.LBL_SameAs.Location = New System.Drawing.Point(8, 38)
        Me.LBL_SameAs.Size = New System.Drawing.Size(60, 20)
        Me.CMB_SameAs.Location = New System.Drawing.Point(70, 36)
        Me.CMB_SameAs.Size = New System.Drawing.Size(250, 21)
        Me.LBL_CustomList.Location = New System.Drawing.Point(8, 64)
        Me.LBL_CustomList.Size = New System.Drawing.Size(60, 20)
        Me.CMB_CustomList.Location = New System.Drawing.Point(70, 62)
        Me.CMB_CustomList.Size = New System.Drawing.Size(250, 21)
        Me.LBL_ReadOnly.Location = New System.Drawing.Point(330, 64)
        Me.LBL_ReadOnly.Size = New System.Drawing.Size(120, 20)
        Me.FRM_Elevation.Location = New System.Drawing.Point(460, 30)
        Me.FRM_Elevation.Size = New System.Drawing.Size(192, 51)
        Me.TAB_Specs.Location = New System.Drawing.Point(8, 96)
        Me.TAB_Specs.Size = New System.Drawing.Size(784, 470)
        Me.FRM_Elevation.Controls.Add(Me.TXT_Elevation)
        Me.FRM_Elevation.Controls.Add(Me.CMB_ElevationUnits)
        Me.TAB_Specs.Controls.Add(Me.TAB_ReservoirModel)
        Me.TAB_Specs.Controls.Add(Me.TAB_TankModel)
        Me.TAB_Specs.Controls.Add(Me.TAB_PipeDepthAndLossCoefficiencts)
        Me.TAB_Specs.Controls.Add(Me.TAB_Transient)
        Me.TAB_Specs.Controls.Add(Me.TAB_Optional)
        Me.TAB_Specs.Controls.Add(Me.TAB_DesignAlerts)
        Me.TAB_Specs.Controls.Add(Me.TAB_Sizing)
        Me.TAB_Specs.Controls.Add(Me.TAB_Notes)
        Me.TAB_Specs.Controls.Add(Me.TAB_Status)
        Me.TAB_ReservoirModel.Controls.Add(Me._FRM_TabFolder_0)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_LiquidElevation)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_ReservoirModel)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_LiquidSurfaceBasis)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_InitialState)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_ReservoirData)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_TankGeometry)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_Polytropic)
        Me._FRM_TabFolder_0.Controls.Add(Me.CHK_MinPressure)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_MinPressure)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_MinPressureUnits)
        Me._FRM_TabFolder_0.Controls.Add(Me.CHK_MaxPressure)
        Me._FRM_TabFolder_0.Controls.Add(Me.TXT_MaxPressure)
        Me._FRM_TabFolder_0.Controls.Add(Me.CMB_MaxPressureUnits)
        Me._FRM_TabFolder_0.Controls.Add(Me.CHK_BalanceReservoirEnergy)
        Me._FRM_TabFolder_0.Controls.Add(Me.CHK_BalanceTankConcentration)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_VariableTankDiagram)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_PipeLocationBasis)
        Me._FRM_TabFolder_0.Controls.Add(Me.FRM_PipeDepth)
        Me._FRM_TabFolder_0.Controls.Add(Me.CHK_SamePipeElev)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_ReferenceElev)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_TankLevel)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_TankDiagramBottom)
        Me._FRM_TabFolder_0.Controls.Add(Me.LBL_ZeroDepthMessage)
        Me._FRM_TabFolder_0.Controls.Add(Me.IMG_ReservoirDiagram)
        Me.FRM_ReservoirModel.Controls.Add(Me.OPT_ReservoirModel_InfiniteReservoir)
        Me.FRM_ReservoirModel.Controls.Add(Me.OPT_ReservoirModel_FiniteOpen)
        Me.FRM_ReservoirModel.Controls.Add(Me.OPT_ReservoirModel_FiniteClosed)
        Me.FRM_LiquidSurfaceBasis.Controls.Add(Me.OPT_LiquidSurfaceType_Absolute)
        Me.FRM_LiquidSurfaceBasis.Controls.Add(Me.OPT_LiquidSurfaceType_HeightFromBottom)
        Me.FRM_InitialState.Controls.Add(Me.CHK_KnownInitial_SurfacePressure)
        Me.FRM_InitialState.Controls.Add(Me.CHK_KnownInitial_LiquidSurfaceLeval)
        Me.FRM_ReservoirData.Controls.Add(Me.FRM_LiquidElevation)
        Me.FRM_ReservoirData.Controls.Add(Me.LBL_LiquidTemperature)
        Me.FRM_ReservoirData.Controls.Add(Me.TXT_LiquidTemperature)
        Me.FRM_ReservoirData.Controls.Add(Me.CMB_LiquidTemperatureUnits)
        Me.FRM_ReservoirData.Controls.Add(Me.LBL_LiquidDensity)
        Me.FRM_ReservoirData.Controls.Add(Me.TXT_LiquidDensity)
        Me.FRM_ReservoirData.Controls.Add(Me.CMB_LiquidDensityUnits)
        Me.FRM_ReservoirData.Controls.Add(Me.CHK_UpdateDensity)
        Me.FRM_LiquidElevation.Controls.Add(Me.TXT_LiquidElevation)
        Me.FRM_LiquidElevation.Controls.Add(Me.CMB_LiquidElevationUnits)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_TankBottom)
        Me.FRM_TankGeometry.Controls.Add(Me.TXT_TankBottom)
        Me.FRM_TankGeometry.Controls.Add(Me.CMB_TankBottomUnits)
        Me.FRM_TankGeometry.Controls.Add(Me.FRM_TankHeight)
        Me.FRM_TankGeometry.Controls.Add(Me.LBL_CrossSection)
        Me.FRM_TankGeometry.Controls.Add(Me.FRM_TankArea)
        Me.FRM_TankHeight.Controls.Add(Me.LBL_TankHeight)
        Me.FRM_TankHeight.Controls.Add(Me.TXT_TankHeight)
        Me.FRM_TankHeight.Controls.Add(Me.CMB_TankHeightUnits)
        Me.FRM_TankArea.Controls.Add(Me.OPT_TankArea_Constant)
        Me.FRM_TankArea.Controls.Add(Me.TXT_TankArea)
        Me.FRM_TankArea.Controls.Add(Me.CMB_TankAreaUnits)
        Me.FRM_TankArea.Controls.Add(Me.OPT_TankArea_Variable)
        Me.FRM_TankArea.Controls.Add(Me.BTN_VariableTankArea)
        Me.FRM_Polytropic.Controls.Add(Me.LBL_SurfacePressure)
        Me.FRM_Polytropic.Controls.Add(Me.TXT_SurfacePressure)
        Me.FRM_Polytropic.Controls.Add(Me.CMB_SurfacePressureUnits)
        Me.FRM_Polytropic.Controls.Add(Me.LBL_Polytropic)
        Me.FRM_Polytropic.Controls.Add(Me.TXT_Polytropic)
        Me.FRM_PipeLocationBasis.Controls.Add(Me.OPT_DepthType_Depth)
        Me.FRM_PipeLocationBasis.Controls.Add(Me.OPT_DepthType_Elevation)
        Me.FRM_PipeDepth.Controls.Add(Me.BTN_PipeDetails)
        Me.FRM_PipeDepth.Controls.Add(Me.LBL_PipeDepthUnits)
        Me.FRM_PipeDepth.Controls.Add(Me.TXT_PipeDepth)
        Me.FRM_PipeDepth.Controls.Add(Me.CMB_PipeDepthUnits)
        Me.FRM_VariableTankDiagram.Controls.Add(Me.LBL_TankVolume)
        Me.FRM_VariableTankDiagram.Controls.Add(Me.LBL_TankVolumeUnits)
        Me.FRM_VariableTankDiagram.Controls.Add(Me.CMB_TankVolumeUnits)
        Me.FRM_VariableTankDiagram.Controls.Add(Me.BTN_EditAreaGrid)
        Me.FRM_VariableTankDiagram.Controls.Add(Me.PIC_AreaTableButtonImage)
        Me.FRM_VariableTankDiagram.Controls.Add(Me.GRD_TankVolume)
        Me.FRM_VariableTankDiagram.Controls.Add(Me.IMG_VariableTankAreaDiagram)
        Me.TAB_TankModel.Controls.Add(Me._FRM_TabFolder_1)
        Me._FRM_TabFolder_1.Controls.Add(Me.FRM_TankConditions)
        Me._FRM_TabFolder_1.Controls.Add(Me.CHK_BalanceTankEnergy)
        Me.FRM_TankConditions.Controls.Add(Me.LBL_TankPressure)
        Me.FRM_TankConditions.Controls.Add(Me.TXT_TankPressure)
        Me.FRM_TankConditions.Controls.Add(Me.CMB_TankPressureUnits)
        Me.FRM_TankConditions.Controls.Add(Me.LBL_TankTemperature)
        Me.FRM_TankConditions.Controls.Add(Me.TXT_TankTemperature)
        Me.FRM_TankConditions.Controls.Add(Me.CMB_TankTemperatureUnits)
        Me.FRM_TankConditions.Controls.Add(Me.LBL_TankFluid)
        Me.FRM_TankConditions.Controls.Add(Me.CMB_TankFluid)
        Me.TAB_PipeDepthAndLossCoefficiencts.Controls.Add(Me._FRM_TabFolder_2)
        Me._FRM_TabFolder_2.Controls.Add(Me.FRM_DepthType)
        Me._FRM_TabFolder_2.Controls.Add(Me.CMB_DepthUnits)
        Me._FRM_TabFolder_2.Controls.Add(Me.BTN_DepthDefault)
        Me._FRM_TabFolder_2.Controls.Add(Me.BTN_MakePipesSame)
        Me._FRM_TabFolder_2.Controls.Add(Me.LBL_NeededPipes)
        Me._FRM_TabFolder_2.Controls.Add(Me.GRD_PipeData)
        Me.FRM_DepthType.Controls.Add(Me.OPT_TableTab_DepthType_Depth)
        Me.FRM_DepthType.Controls.Add(Me.OPT_TableTab_DepthType_Elevation)
        Me.TAB_Transient.Controls.Add(Me._FRM_TabFolder_3)
        Me._FRM_TabFolder_3.Controls.Add(Me.LBL_TransientType)
        Me._FRM_TabFolder_3.Controls.Add(Me.CMB_TransientModel)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_ApplyTransient)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_Event)
        Me._FRM_TabFolder_3.Controls.Add(Me.FRM_TransientData)
        Me.FRM_ApplyTransient.Controls.Add(Me.OPT_ApplyTransient_None)
        Me.FRM_ApplyTransient.Controls.Add(Me.OPT_ApplyTransient_Ignore)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_Time)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_Single)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_DualCyclic)
        Me.FRM_Event.Controls.Add(Me.OPT_StartTransient_DualSequential)
        Me.FRM_Event.Controls.Add(Me.TAB_Event)
        Me.TAB_Event.Controls.Add(Me.TAB_Event_FirstEvent)
        Me.TAB_Event.Controls.Add(Me.TAB_Event_SecondEvent)
        Me.TAB_Event_FirstEvent.Controls.Add(Me.FRM_EventTab_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventParameter_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventParameter_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventFirstObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventFirstObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventFirstLocation_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventSecondObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventSecondObject_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventSecondLocation_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_Operator_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventOperator_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.LBL_EventValue_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.TXT_EventValue_FirstEvent)
        Me.FRM_EventTab_FirstEvent.Controls.Add(Me.CMB_EventValueUnits_FirstEvent)
        Me.TAB_Event_SecondEvent.Controls.Add(Me.FRM_EventTab_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventParameter_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventParameter_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventFirstObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventFirstObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventFirstLocation_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventSecondObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventSecondObject_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventSecondLocation_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_Operator_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventOperator_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.LBL_EventValue_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.TXT_EventValue_SecondEvent)
        Me.FRM_EventTab_SecondEvent.Controls.Add(Me.CMB_EventValueUnits_SecondEvent)
        Me.FRM_TransientData.Controls.Add(Me.OPT_AbsoluteTransient_Absolute)
        Me.FRM_TransientData.Controls.Add(Me.OPT_AbsoluteTransient_Relative)
        Me.FRM_TransientData.Controls.Add(Me.TAB_TransientData)
        Me.TAB_TransientData.Controls.Add(Me.TAB_TransientData_FirstTransient)
        Me.TAB_TransientData.Controls.Add(Me.TAB_TransientData_SecondTransient)
        Me.TAB_TransientData_FirstTransient.Controls.Add(Me.FRM_TransientTab_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.BTN_EditTransGrid_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.PIC_TransientButtonImage_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.BTN_ShowGraph_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.CHK_RepeatTransient_FirstTransient)
        Me.FRM_TransientTab_FirstTransient.Controls.Add(Me.GRD_TransientData_FirstTransient)
        Me.TAB_TransientData_SecondTransient.Controls.Add(Me.FRM_TransientTab_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.BTN_EditTransGrid_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.PIC_TransientButtonImage_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.BTN_ShowGraph_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.CHK_RepeatTransient_SecondTransient)
        Me.FRM_TransientTab_SecondTransient.Controls.Add(Me.GRD_TransientData_SecondTransient)
        Me.TAB_Optional.Controls.Add(Me._FRM_TabFolder_4)
        Me._FRM_TabFolder_4.Controls.Add(Me.FRM_Display)
        Me._FRM_TabFolder_4.Controls.Add(Me.FRM_Design)
        Me._FRM_TabFolder_4.Controls.Add(Me.FRM_Icon)
        Me.FRM_Display.Controls.Add(Me.CHK_DisplayName)
        Me.FRM_Display.Controls.Add(Me.CHK_DisplayNumber)
        Me.FRM_Design.Controls.Add(Me.Label12)
        Me.FRM_Design.Controls.Add(Me.TXT_DesignFactorJct)
        Me.FRM_Icon.Controls.Add(Me.IMG_Icon)
        Me.FRM_Icon.Controls.Add(Me.BTN_ChangeIcon)
        Me.FRM_Icon.Controls.Add(Me.LBL_IconSize)
        Me.FRM_Icon.Controls.Add(Me.CMB_IconSize)
        Me.FRM_Icon.Controls.Add(Me.CHK_DefaultIconSize)
        Me.TAB_DesignAlerts.Controls.Add(Me._FRM_DesignAlerts)
        Me._FRM_DesignAlerts.Controls.Add(Me.Label3)
        Me._FRM_DesignAlerts.Controls.Add(Me.LST_DesignAlerts)
        Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DAAll)
        Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DANone)
        Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DAInvert)
        Me._FRM_DesignAlerts.Controls.Add(Me.BTN_DAManager)
        Me.TAB_Sizing.Controls.Add(Me._FRM_TabFolder_5)
        Me._FRM_TabFolder_5.Controls.Add(Me.FRM_Sizing)
        Me._FRM_TabFolder_5.Controls.Add(Me.BTN_SetJctCost)
        Me._FRM_TabFolder_5.Controls.Add(Me.LBL_CostDBDesc)
        Me._FRM_TabFolder_5.Controls.Add(Me.LST_CostsInfo)
        Me.FRM_Sizing.Controls.Add(Me.OPT_IncludeCost_DoNotInclude)
        Me.FRM_Sizing.Controls.Add(Me.OPT_IncludeCost_CostReportOnly)
        Me.FRM_Sizing.Controls.Add(Me.OPT_IncludeCost_All)
        Me.TAB_Notes.Controls.Add(Me._FRM_TabFolder_6)
        Me._FRM_TabFolder_6.Controls.Add(Me.TXT_Notes)
        Me._FRM_TabFolder_6.Controls.Add(Me.BTN_ClearText)
        Me.TAB_Status.Controls.Add(Me._FRM_TabFolder_7)
        Me._FRM_TabFolder_7.Controls.Add(Me.LBL_Undefined)
        Me._FRM_TabFolder_7.Controls.Add(Me.LST_Undefined)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.Controls.Add(Me.LBL_Name)
        Me.Controls.Add(Me.CMB_Name)
        Me.Controls.Add(Me.LBL_JctNumber)
        Me.Controls.Add(Me.TXT_JctNumber)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_Help)
        Me.Controls.Add(Me.BTN_Jump)
        Me.Controls.Add(Me.LBL_SameAs)
        Me.Controls.Add(Me.CMB_SameAs)
        Me.Controls.Add(Me.LBL_CustomList)
        Me.Controls.Add(Me.CMB_CustomList)
        Me.Controls.Add(Me.LBL_ReadOnly)
        Me.Controls.Add(Me.FRM_Elevation)
        Me.Controls.Add(Me.TAB_Specs)
        Me.AcceptButton = Me.BTN_OK
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(800, 574)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TankForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tank Properties"
        Me.ResumeLayout(False)
    End Sub

End Class
