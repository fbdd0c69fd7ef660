Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class GraphDataForm

    Private isDisposed As Boolean

    ' Creates the controls the pieces declare: the tab pages in the tab control; the pump vs. system, system curve,
    ' profile, gradeline and solutions pages laid out at the end; the other pages' controls, not
    ' laid out yet, in a scrolling panel of the transient junction page, in the order declared.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuGenerateToCSVFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.txt_TransientJunctionsStartTime = New System.Windows.Forms.TextBox()
        Me.pnl_TransientJunctionsTimeFrame = New System.Windows.Forms.Panel()
        Me.btn_TransientJunctionsRemoveJunction = New System.Windows.Forms.Button()
        Me.lst_TransientJunctions = New AFTListBox()
        Me.lst_TransientJunctionsSelect = New AFTListBox()
        Me.btn_TransientJunctionsAddJunction = New System.Windows.Forms.Button()
        Me.btn_TransientJunctionsClearJunctions = New System.Windows.Forms.Button()
        Me.cmb_TransientJunctionsXUnits = New AFTComboBox()
        Me.cmb_TransientJunctionsYUnits = New AFTComboBox()
        Me.lbl_TransientJunctionsXUnits = New System.Windows.Forms.Label()
        Me.lbl_TransientJunctionsParameterY2 = New System.Windows.Forms.Label()
        Me.tab_TransientJct = New DevExpress.XtraTab.XtraTabPage()
        Me.chk_ProfileDesignAlerts = New System.Windows.Forms.CheckBox()
        Me.cmb_ProfileYUnits = New AFTComboBox()
        Me.cmb_ProfileXUnits = New AFTComboBox()
        Me.btn_ProfilePipesSelectList_Workspace = New System.Windows.Forms.Button()
        Me.btn_ProfilePipesSelectList_Invert = New System.Windows.Forms.Button()
        Me.btn_ProfilePipesSelectList_None = New System.Windows.Forms.Button()
        Me.btn_ProfilePipesSelectList_All = New System.Windows.Forms.Button()
        Me.btn_ProfilePipesSelectList_Special = New System.Windows.Forms.Button()
        Me.lbl_ProfileParameterY2 = New System.Windows.Forms.Label()
        Me.tab_Profile = New DevExpress.XtraTab.XtraTabPage()
        Me.chk_GradelineSteadyState = New System.Windows.Forms.CheckBox()
        Me.chklst_GradelineParameters = New AFTCheckedListBox()
        Me.btn_GradelineSelectList_Workspace = New System.Windows.Forms.Button()
        Me.btn_GradelineSelectList_Invert = New System.Windows.Forms.Button()
        Me.btn_GradelineSelectList_Special = New System.Windows.Forms.Button()
        Me.btn_GradelineSelectList_All = New System.Windows.Forms.Button()
        Me.btn_GradelineSelectList_None = New System.Windows.Forms.Button()
        Me.cmb_GradelineXUnits = New AFTComboBox()
        Me.cmb_GradelineYUnits = New AFTComboBox()
        Me.lbl_GradelineXUnits = New System.Windows.Forms.Label()
        Me.lbl_GradelineYUnits = New System.Windows.Forms.Label()
        Me.tab_Gradeline = New DevExpress.XtraTab.XtraTabPage()
        Me.btn_SolutionsComponentsSelectListSelected_Special = New System.Windows.Forms.Button()
        Me.btn_SolutionsComponentsSelectListSelected_All = New System.Windows.Forms.Button()
        Me.btn_SolutionsComponentsSelectListSelected_None = New System.Windows.Forms.Button()
        Me.btn_SolutionsComponentsSelectListSelected_Invert = New System.Windows.Forms.Button()
        Me.btn_SolutionsComponentsSelectListSelected_Workspace = New System.Windows.Forms.Button()
        Me.cmb_SolutionsXUnits = New AFTComboBox()
        Me.cmb_SolutionsYUnits = New AFTComboBox()
        Me.lbl_SolutionsXUnits = New System.Windows.Forms.Label()
        Me.lbl_SolutionsYUnits = New System.Windows.Forms.Label()
        Me.tab_Solutions = New DevExpress.XtraTab.XtraTabPage()
        Me.cmb_XTSYUnits = New AFTComboBox()
        Me.cmb_XTSXUnits = New AFTComboBox()
        Me.opt_XTSTimeRange_UserSpecified = New System.Windows.Forms.RadioButton()
        Me.opt_XTSTimeRange_AllTimes = New System.Windows.Forms.RadioButton()
        Me.txt_XTSTimeRangeStop = New System.Windows.Forms.TextBox()
        Me.txt_XTSTimeRangeStart = New System.Windows.Forms.TextBox()
        Me.chklst_XTSObjects = New AFTCheckedListBox()
        Me.btn_XTSObjects_Special = New System.Windows.Forms.Button()
        Me.btn_XTSObjects_All = New System.Windows.Forms.Button()
        Me.btn_XTSObjects_None = New System.Windows.Forms.Button()
        Me.btn_XTSObjects_Invert = New System.Windows.Forms.Button()
        Me.btn_XTSObjects_Workspace = New System.Windows.Forms.Button()
        Me.lbl_XTSObjects = New System.Windows.Forms.Label()
        Me.chk_XTSDesignAlerts = New System.Windows.Forms.CheckBox()
        Me.lbl_XTSParameterY2 = New System.Windows.Forms.Label()
        Me.lbl_XTSXUnits = New System.Windows.Forms.Label()
        Me.tab_XTS = New DevExpress.XtraTab.XtraTabPage()
        Me.chk_SlurryShowWaterCurve = New System.Windows.Forms.CheckBox()
        Me.cmb_SlurryXUnits = New AFTComboBox()
        Me.cmb_SlurryYUnits = New AFTComboBox()
        Me.cmb_SlurryFlowParameter = New AFTComboBox()
        Me.cmb_SlurryPressureParameter = New AFTComboBox()
        Me.txt_SlurryStart = New System.Windows.Forms.TextBox()
        Me.txt_SlurryEnd = New System.Windows.Forms.TextBox()
        Me.cmb_SlurryDataPoints = New AFTComboBox()
        Me.lbl_SlurryStartSystemCurve = New System.Windows.Forms.Label()
        Me.lbl_SlurryOperatingPointHeader = New System.Windows.Forms.Label()
        Me.lbl_SlurryVsmHeader = New System.Windows.Forms.Label()
        Me.lbl_SlurryStart = New System.Windows.Forms.Label()
        Me.lbl_DataPointsSlurrySystem = New System.Windows.Forms.Label()
        Me.lbl_SlurryOperatingPoint = New System.Windows.Forms.Label()
        Me.lbl_SlurryVsm = New System.Windows.Forms.Label()
        Me.chk_SlurryShowPumpCurve = New System.Windows.Forms.CheckBox()
        Me.lbl_SlurryFlowParameter = New System.Windows.Forms.Label()
        Me.lbl_SlurryPressureParameter = New System.Windows.Forms.Label()
        Me.lbl_SlurryInverseTime = New System.Windows.Forms.Label()
        Me.tab_SlurrySystem = New DevExpress.XtraTab.XtraTabPage()
        Me.txt_Stoptimeforce = New System.Windows.Forms.TextBox()
        Me.txt_StartTimeForce = New System.Windows.Forms.TextBox()
        Me.opt_StartStoptimeForce_AllTimes = New System.Windows.Forms.RadioButton()
        Me.opt_StartStoptimeForce_UserSpecified = New System.Windows.Forms.RadioButton()
        Me.frm_TimeFrameForce = New System.Windows.Forms.Panel()
        Me.cmb_XUnits_Forces = New AFTComboBox()
        Me.cmb_YUnits_Forces = New AFTComboBox()
        Me.opt_DisplayPairs_ShowApplied = New System.Windows.Forms.RadioButton()
        Me.opt_DisplayPairs_ShowAll = New System.Windows.Forms.RadioButton()
        Me.btn_SelectGridPair_Invert = New System.Windows.Forms.Button()
        Me.btn_SelectGridPair_None = New System.Windows.Forms.Button()
        Me.btn_SelectGridPair_All = New System.Windows.Forms.Button()
        Me.chk_ForcesComponentsMomentum = New System.Windows.Forms.CheckBox()
        Me.chk_ForcesComponentsFriction = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnl_PVSControlValvesListCommands = New System.Windows.Forms.Panel()
        Me.tt_GraphDat = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnl_GradelineParameters = New System.Windows.Forms.Panel()
        Me.lbl_ProfileXUnits = New System.Windows.Forms.Label()
        Me.pnl_ForceGrid = New System.Windows.Forms.Panel()
        Me.lbl_PvSShowCompositeEfficiencyCurve = New System.Windows.Forms.Label()
        Me.lbl_PvSShowIndividualPumpCurves = New System.Windows.Forms.Label()
        Me.lbl_PvSGenerationMethod = New System.Windows.Forms.Label()
        Me.lbl_PvSValveStateChanges = New System.Windows.Forms.Label()
        Me.lbl_PvSControlValves = New System.Windows.Forms.Label()
        Me.pnl_PvSPumpsDDLeft = New System.Windows.Forms.Panel()
        Me.lbl_PvSPumps = New System.Windows.Forms.Label()
        Me.lbl_PvSFlowRange = New System.Windows.Forms.Label()
        Me.lbl_PvSFlowType = New System.Windows.Forms.Label()
        Me.lbl_PVSCurveType = New System.Windows.Forms.Label()
        Me.lbl_PvSPressureType = New System.Windows.Forms.Label()
        Me.pnl_PvSPumpsDDRight = New System.Windows.Forms.Panel()
        Me.pnl_PVSPumpsListCommands = New System.Windows.Forms.Panel()
        Me.cmb_PvSCurveType = New System.Windows.Forms.ComboBox()
        Me.cmb_PVSFlowType = New System.Windows.Forms.ComboBox()
        Me.cmb_PvSPressureType = New System.Windows.Forms.ComboBox()
        Me.cmb_PvSGenerationMethod = New System.Windows.Forms.ComboBox()
        Me.cmb_PvSYUnits = New CodeBase.AFTComboBox()
        Me.btn_Apply = New CodeBase.AFTButtonSplit()
        Me.lbl_ProfileParameter = New CodeBase.AFTTableLayoutLabelWithButton()
        Me.lbl_ProfilePipes = New System.Windows.Forms.Label()
        Me.cmb_ProfileParameters = New CodeBase.AFTComboBox()
        Me.lbl_ProfilePathType = New System.Windows.Forms.Label()
        Me.pnl_ProfilePipesDDRight = New System.Windows.Forms.Panel()
        Me.chklst_ProfilePipes = New CodeBase.AFTCheckedListBox()
        Me.GRD_ProfilePipes = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pnl_ProfilePipeListCommands = New System.Windows.Forms.Panel()
        Me.lbl_ProfileMaxMin = New System.Windows.Forms.Label()
        Me.lbl_ProfileAnimate = New System.Windows.Forms.Label()
        Me.lbl_ProfileDesignAlert = New System.Windows.Forms.Label()
        Me.cmb_ProfilePathType = New System.Windows.Forms.ComboBox()
        Me.cmb_ProfileMaxMin = New System.Windows.Forms.ComboBox()
        Me.lbl_GradelinePathType = New System.Windows.Forms.Label()
        Me.pnl_GradelinePipesDDRight = New System.Windows.Forms.Panel()
        Me.chklst_GradelinePipes = New CodeBase.AFTCheckedListBox()
        Me.GRD_GradelinePipes = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pnl_GradelinePipesCommands = New System.Windows.Forms.Panel()
        Me.lbl_GradelineMaxMin = New System.Windows.Forms.Label()
        Me.lbl_GradelineAnimate = New System.Windows.Forms.Label()
        Me.lbl_GradelineDesignAlert = New System.Windows.Forms.Label()
        Me.cmb_GradelinePathType = New System.Windows.Forms.ComboBox()
        Me.lbl_GradelineParametersDDLeft = New System.Windows.Forms.Label()
        Me.pnl_SolutionsParametersSelectedDDRight = New System.Windows.Forms.Panel()
        Me.chklst_SolutionsParameters = New CodeBase.AFTCheckedListBox()
        Me.lbl_SolutionsParameterFilter = New System.Windows.Forms.Label()
        Me.lbl_SolutionsComponents = New System.Windows.Forms.Label()
        Me.lbl_SolutionsPipesOrJunctions = New System.Windows.Forms.Label()
        Me.pnl_SolutionsComponentsDDRight = New System.Windows.Forms.Panel()
        Me.chklst_SolutionsComponents = New CodeBase.AFTCheckedListBox()
        Me.grd_SolutionsComponents = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.pnl_SolutionsComponentsCommands = New System.Windows.Forms.Panel()
        Me.cmb_SolutionsComponentsFilter = New System.Windows.Forms.ComboBox()
        Me.lbl_SolutionsParameters = New System.Windows.Forms.Label()
        Me.cmb_SolutionsParameter = New System.Windows.Forms.ComboBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnl_PvSControlValvesDDLeft = New System.Windows.Forms.Panel()
        Me.chk_ProfileSteadyState = New System.Windows.Forms.CheckBox()
        Me.lbl_ProfileSteadyState = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lbl_GradelineSteadyState = New System.Windows.Forms.Label()
        Me.chk_GradelineDesignAlerts = New System.Windows.Forms.CheckBox()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.lbl_Directions = New System.Windows.Forms.Label()
        Me.txt_SystemFlowStart = New System.Windows.Forms.TextBox()
        Me.txt_SystemFlowEnd = New System.Windows.Forms.TextBox()
        Me.LBL_SystemFlowUnits = New System.Windows.Forms.Label()
        Me.cmb_SystemYUnits = New AFTComboBox()
        Me.cmb_SystemXUnits = New AFTComboBox()
        Me.chk_SystemValveStateChanges = New System.Windows.Forms.CheckBox()
        Me.cmb_SystemDataPoints = New AFTComboBox()
        Me.lbl_SystemDataPoints = New System.Windows.Forms.Label()
        Me.lbl_SystemValveStateChanges = New System.Windows.Forms.Label()
        Me.lbl_SystemJunctions = New System.Windows.Forms.Label()
        Me.lbl_SystemFlowRate = New System.Windows.Forms.Label()
        Me.lbl_SystemPressureType = New System.Windows.Forms.Label()
        Me.lbl_SystemFlowType = New System.Windows.Forms.Label()
        Me.lbl_SystemSearchMethod = New System.Windows.Forms.Label()
        Me.pnl_SystemFlowRate = New System.Windows.Forms.Panel()
        Me.cmb_SystemFlowType = New System.Windows.Forms.ComboBox()
        Me.cmb_SystemPressureType = New System.Windows.Forms.ComboBox()
        Me.cmb_SystemSearchMethod = New System.Windows.Forms.ComboBox()
        Me.cmb_SystemJunctions = New AFTComboBox()
        Me.lbl_SlurryDataPoints = New System.Windows.Forms.Label()
        Me.lbl_SlurryPumpCurve = New System.Windows.Forms.Label()
        Me.lbl_SlurryWaterSystemCurve = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl_XTSParameters = New AFTTableLayoutLabelWithButton()
        Me.cmb_XTSTypes = New AFTComboBox()
        Me.lbl_XTSTypes = New System.Windows.Forms.Label()
        Me.pnl_XTSObjectsRight = New System.Windows.Forms.Panel()
        Me.pnl_XTSObjectsCommands = New System.Windows.Forms.Panel()
        Me.lbl_XTSDesignAlerts = New System.Windows.Forms.Label()
        Me.pnl_XTSObjectsLeft = New System.Windows.Forms.Panel()
        Me.pnl_XTSTimeRange = New System.Windows.Forms.Panel()
        Me.pnl_XTSTimeRangeOption = New System.Windows.Forms.Panel()
        Me.lbl_XTSParameterFilter = New System.Windows.Forms.Label()
        Me.lbl_XTSTimeRange = New System.Windows.Forms.Label()
        Me.cmb_XTSParameterY = New AFTComboBox()
        Me.cmb_XTSParameterFilter = New System.Windows.Forms.ComboBox()
        Me.pnl_ProfilePipes = New System.Windows.Forms.Panel()
        Me.pnl_GradelinePipes = New System.Windows.Forms.Panel()
        Me.pnl_SolutionsPipes = New System.Windows.Forms.Panel()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.pnl_PVSControlValves = New System.Windows.Forms.Panel()
        Me.pnl_Apply = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_Error = New System.Windows.Forms.Label()
        Me.tl_Profile = New AFTTableLayout()
        Me.tl_Gradeline = New AFTTableLayout()
        Me.tl_PvS = New AFTTableLayout()
        Me.tl_XTS = New AFTTableLayout()
        Me.tl_System = New AFTTableLayout()
        Me.tl_Slurry = New AFTTableLayout()
        Me.tl_Solutions = New AFTTableLayout()
        Me.pnl_PVS = New System.Windows.Forms.Panel()
        Me.pnl_SystemCurve = New System.Windows.Forms.Panel()
        Me.pnl_Profile = New System.Windows.Forms.Panel()
        Me.pnl_Gradeline = New System.Windows.Forms.Panel()
        Me.pnl_Solutions = New System.Windows.Forms.Panel()
        Me.pnl_XTS = New System.Windows.Forms.Panel()
        Me.pnl_Slurry = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.pnl_TransientPipe = New System.Windows.Forms.Panel()
        Me.tl_TransientPipe = New CodeBase.AFTTableLayout()
        Me.lbl_TransientPipeDesignAlerts = New System.Windows.Forms.Label()
        Me.cmb_TransientPipeParameters = New CodeBase.AFTComboBox()
        Me.lbl_TransientPipeParameterY1 = New CodeBase.AFTTableLayoutLabelWithButton()
        Me.CHK_TransientPipeDesignAlerts = New System.Windows.Forms.CheckBox()
        Me.pnl_TransientPipeSelect = New System.Windows.Forms.Panel()
        Me.pnl_TransientPipeSelectBtns = New System.Windows.Forms.Panel()
        Me.lbl_TransientPipeSelect = New System.Windows.Forms.Label()
        Me.pnl_TransientPipeSelected = New System.Windows.Forms.Panel()
        Me.lbl_TransientPipePipeStation = New System.Windows.Forms.Panel()
        Me.lbl_TransientPipeTimeFrame = New System.Windows.Forms.Label()
        Me.pnl_TransientPipeTimes = New System.Windows.Forms.Panel()
        Me.pnl_TransientJunction = New System.Windows.Forms.Panel()
        Me.tl_TransientJunctions = New CodeBase.AFTTableLayout()
        Me.lbl_TransientJunctionsDesignAlerts = New System.Windows.Forms.Label()
        Me.cmb_TransientJunctionsParameter = New CodeBase.AFTComboBox()
        Me.lbl_TransientJunctionsParameterY1 = New CodeBase.AFTTableLayoutLabelWithButton()
        Me.lbl_TransientJunctionsTimeFrame = New System.Windows.Forms.Label()
        Me.chk_TransientJunctionsDesignAlerts = New System.Windows.Forms.CheckBox()
        Me.pnl_TransientJunctionsSelect = New System.Windows.Forms.Panel()
        Me.pnl_TransientJunctionsBtns = New System.Windows.Forms.Panel()
        Me.pnl_TransientJunctionsSelected = New System.Windows.Forms.Panel()
        Me.pnl_TransientJunctionsTimeAuto = New System.Windows.Forms.Panel()
        Me.pnl_ForcesAll = New System.Windows.Forms.Panel()
        Me.tl_Forces = New CodeBase.AFTTableLayout()
        Me.lbl_ForcesTimeFrame = New System.Windows.Forms.Label()
        Me.Panel28 = New System.Windows.Forms.Panel()
        Me.pnl_ForceSelected = New System.Windows.Forms.Panel()
        Me.chklst_Forces = New CodeBase.AFTCheckedListBox()
        Me.pnl_Forces = New System.Windows.Forms.Panel()
        Me.lbl_ForcesSets = New System.Windows.Forms.Label()
        Me.pnl_ForcesBtns = New System.Windows.Forms.Panel()
        Me.btn_ForcesInvert = New System.Windows.Forms.Button()
        Me.btn_ForcesNone = New System.Windows.Forms.Button()
        Me.btn_ForcesAll = New System.Windows.Forms.Button()
        Me.btn_ForcesDetails = New System.Windows.Forms.Button()
        Me.pnl_ForceWarningsList = New System.Windows.Forms.Panel()
        Me.pnl_ForcesWarnings = New System.Windows.Forms.Panel()
        Me.lbl_ForcesWarningsHeader = New System.Windows.Forms.Label()
        Me.lbl_ForcesComponents = New System.Windows.Forms.Label()
        Me.pnl_ForceComponentsChk = New System.Windows.Forms.Panel()
        Me.lbl_PVSNeglectPressure = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnl_TransientPipeY1 = New System.Windows.Forms.Panel()
        Me.pnl_TransientPipeY2 = New System.Windows.Forms.Panel()
        Me.cmb_TransientPipeParametersY2 = New CodeBase.AFTComboBox()
        Me.cmb_TransientPipeYUnitsY2 = New CodeBase.AFTComboBox()
        Me.AftTableLayout1 = New CodeBase.AFTTableLayout()
        Me.pnl_TransientJctY2 = New System.Windows.Forms.Panel()
        Me.cmb_TransientJunctionsParameterY2 = New CodeBase.AFTComboBox()
        Me.cmb_TransientJunctionsY2Units = New CodeBase.AFTComboBox()
        Me.pnl_TransientJctY1 = New System.Windows.Forms.Panel()
        Me.AftTableLayout2 = New CodeBase.AFTTableLayout()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.lbl_TransientJunctions = New System.Windows.Forms.Label()
        Me.lbl_TransientJunctionsSelect = New System.Windows.Forms.Label()
        Me.pnl_ProfileParameterY2 = New System.Windows.Forms.Panel()
        Me.cmb_ProfileParametersY2 = New CodeBase.AFTComboBox()
        Me.cmb_ProfileY2Units = New CodeBase.AFTComboBox()
        Me.pnl_ProfileParameterY1 = New System.Windows.Forms.Panel()
        Me.pnl_XTSParameterY2 = New System.Windows.Forms.Panel()
        Me.cmb_XTSParameterY2 = New AFTComboBox()
        Me.cmb_XTSY2Units = New AFTComboBox()
        Me.pnl_XTSParameterY = New System.Windows.Forms.Panel()
        Me.tvw_TransientPipeParameters = New GraphDatMultiGraph()
        Me.tvw_TransientJunctionParameters = New GraphDatMultiGraph()
        Me.pnl_ProfileAnimate = New System.Windows.Forms.Panel()
        Me.Opt_ProfileAnimateSolver = New System.Windows.Forms.RadioButton()
        Me.Opt_ProfileAnimateOutput = New System.Windows.Forms.RadioButton()
        Me.opt_ProfileAnimateNone = New System.Windows.Forms.RadioButton()
        Me.lbl_ProfileAnimationTimeUnits = New System.Windows.Forms.Label()
        Me.cmb_ProfileAnimationTimeUnits = New AFTComboBox()
        Me.pnl_GradelineAnimate = New System.Windows.Forms.Panel()
        Me.OPT_GradelineAnimateSolver = New System.Windows.Forms.RadioButton()
        Me.OPT_GradelineAnimateOutput = New System.Windows.Forms.RadioButton()
        Me.OPT_GradelineAnimateNone = New System.Windows.Forms.RadioButton()
        Me.pnl_GradelineMaxMin = New System.Windows.Forms.Panel()
        Me.chk_GradelineMin = New System.Windows.Forms.CheckBox()
        Me.chk_GradelineMax = New System.Windows.Forms.CheckBox()
        Me.cmb_GradelineAnimationTimeUnits = New AFTComboBox()
        Me.lbl_GradelineAnimationTimeUnits = New System.Windows.Forms.Label()
        Me.lbl_TransientPipeSelectPipeStationsHeader = New System.Windows.Forms.Label()
        Me.tl_TransientPipeTimes = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_TransientJunctionTimes = New System.Windows.Forms.Label()
        Me.tl_TransientJunctionTimes = New System.Windows.Forms.TableLayoutPanel()
        Me.tvw_ProfileParameters = New GraphDatMultiGraph()
        Me.tl_ForcesTimes = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_ForcesTimes = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.cmb_YUnits_ForcesY2 = New AFTComboBox()
        Me.lbl_ForcesYUnitsY2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.mnu_Generate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuGenerateReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGenerate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tl_PvSFlowRateUser = New System.Windows.Forms.TableLayoutPanel()
        Me.txt_PvSFlowEnd = New System.Windows.Forms.TextBox()
        Me.txt_PvSFlowStart = New System.Windows.Forms.TextBox()
        Me.lbl_PvSFlowRateUser = New System.Windows.Forms.Label()
        Me.pnl_PvSXUnits = New System.Windows.Forms.Panel()
        Me.pnl_PvSYUnits = New System.Windows.Forms.Panel()
        Me.pnl_SolutionsParameter = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tvw_XTSParameters = New GraphDatMultiGraph()
        Me.lbl_XTSTimes = New System.Windows.Forms.Label()
        Me.tl_XTSTimes = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_Stacked = New System.Windows.Forms.Label()
        Me.tab_PFA = New DevExpress.XtraTab.XtraTabPage()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.AftTableLayout4 = New AFTTableLayout()
        Me.cmb_PFAPressureUnits = New AFTComboBox()
        Me.lbl_PFAPipeStationSelect = New System.Windows.Forms.Label()
        Me.pnl_PFAPipeStationSelected = New System.Windows.Forms.Panel()
        Me.lbl_PFAPipeStationSelectedStationHeader = New System.Windows.Forms.Label()
        Me.lbl_PFAPipeStationSelectedPipeHeader = New System.Windows.Forms.Label()
        Me.chk_PvSShowCompositeEfficiencyCurve = New System.Windows.Forms.CheckBox()
        Me.chk_PvSShowCompositePumpCurves = New System.Windows.Forms.CheckBox()
        Me.btn_PvSCurveGenerationHelp = New System.Windows.Forms.Button()
        Me.chk_PvSShowIndividualPumpCurves = New System.Windows.Forms.CheckBox()
        Me.opt_PvSFlowRangeAutomatic = New System.Windows.Forms.RadioButton()
        Me.opt_PvSFlowRangeUser = New System.Windows.Forms.RadioButton()
        Me.lbl_PvSFlowStartUnits = New System.Windows.Forms.Label()
        Me.pnl_PvSFlowRange = New System.Windows.Forms.Panel()
        Me.chk_PvSValveStateChanges = New System.Windows.Forms.CheckBox()
        Me.btn_PvSSelectAllControlValves = New System.Windows.Forms.Button()
        Me.btn_PvSSelectNoneControlValves = New System.Windows.Forms.Button()
        Me.cmb_PvSXUnits = New AFTComboBox()
        Me.chklst_PvSMultiplePumps = New AFTCheckedListBox()
        Me.cmb_PvSDataPoints = New AFTComboBox()
        Me.chklst_PvSControlValves = New AFTCheckedListBox()
        Me.btn_PvSSelectAllPumps = New System.Windows.Forms.Button()
        Me.btn_PvSSelectNonePumps = New System.Windows.Forms.Button()
        Me.lst_PvSSinglePumps = New AFTListBox()
        Me.lbl_PvSDataPoints = New System.Windows.Forms.Label()
        Me.tab_PvS = New DevExpress.XtraTab.XtraTabPage()
        Me.tab_SystemCurve = New DevExpress.XtraTab.XtraTabPage()
        Me.cmb_TransientPipeYUnits = New AFTComboBox()
        Me.cmb_TransientPipeXUnits = New AFTComboBox()
        Me.lst_TransientPipeSections = New AFTListBox()
        Me.btn_TransientPipeSelectAddPipe = New System.Windows.Forms.Button()
        Me.btn_TransientPipeSelectRemovePipe = New System.Windows.Forms.Button()
        Me.btn_TransientPipeSelectClearPipes = New System.Windows.Forms.Button()
        Me.TVW_TransientPipeSelect = New System.Windows.Forms.TreeView()
        Me.lbl_TransientPipePipe = New System.Windows.Forms.Label()
        Me.lbl_TransientPipeSection = New System.Windows.Forms.Label()
        Me.lbl_TransientPipeSectionHeader = New System.Windows.Forms.Label()
        Me.opt_TransientPipeStartStoptimeAllTimes = New System.Windows.Forms.RadioButton()
        Me.opt_TransientPipeStartStoptimeUserSpecified = New System.Windows.Forms.RadioButton()
        Me.txt_TransientPipeStartTime = New System.Windows.Forms.TextBox()
        Me.txt_TransientPipeStoptime = New System.Windows.Forms.TextBox()
        Me.lbl_TransientPipeTimes = New System.Windows.Forms.Label()
        Me.pnl_TransientPipeTimeFrame = New System.Windows.Forms.Panel()
        Me.lbl_TransientPipeParameterY2 = New System.Windows.Forms.Label()
        Me.lbl_TransientPipeXUnits = New System.Windows.Forms.Label()
        Me.tab_TransientPipe = New DevExpress.XtraTab.XtraTabPage()
        Me.opt_TransientJunctionsTimeUserSpecified = New System.Windows.Forms.RadioButton()
        Me.opt_TransientJunctionsTimeAllTimes = New System.Windows.Forms.RadioButton()
        Me.txt_TransientJunctionsStoptime = New System.Windows.Forms.TextBox()
        Me.btn_ForcesComponentsDefault = New System.Windows.Forms.Button()
        Me.btn_ForcesComponentsIncludeFrictionHelp = New System.Windows.Forms.Button()
        Me.lst_ForceWarnings = New AFTListBox()
        Me.btn_ForcesWarningHelp = New System.Windows.Forms.Button()
        Me.GRD_ForcesGraphData = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.lbl_ForcesXUnits = New System.Windows.Forms.Label()
        Me.lbl_ForcesYUnits = New System.Windows.Forms.Label()
        Me.tab_Forces = New DevExpress.XtraTab.XtraTabPage()
        Me.tab_Specs = New DevExpress.XtraTab.XtraTabControl()
        CType(Me.tab_Specs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Dim Flow As New System.Windows.Forms.FlowLayoutPanel()
        Flow.Dock = System.Windows.Forms.DockStyle.Fill
        Flow.AutoScroll = True
        Me.txt_TransientJunctionsStartTime.Name = "txt_TransientJunctionsStartTime"
        Flow.Controls.Add(Me.txt_TransientJunctionsStartTime)
        Me.pnl_TransientJunctionsTimeFrame.Name = "pnl_TransientJunctionsTimeFrame"
        Flow.Controls.Add(Me.pnl_TransientJunctionsTimeFrame)
        Me.btn_TransientJunctionsRemoveJunction.Name = "btn_TransientJunctionsRemoveJunction"
        Flow.Controls.Add(Me.btn_TransientJunctionsRemoveJunction)
        Me.lst_TransientJunctions.Name = "lst_TransientJunctions"
        Flow.Controls.Add(Me.lst_TransientJunctions)
        Me.lst_TransientJunctionsSelect.Name = "lst_TransientJunctionsSelect"
        Flow.Controls.Add(Me.lst_TransientJunctionsSelect)
        Me.btn_TransientJunctionsAddJunction.Name = "btn_TransientJunctionsAddJunction"
        Flow.Controls.Add(Me.btn_TransientJunctionsAddJunction)
        Me.btn_TransientJunctionsClearJunctions.Name = "btn_TransientJunctionsClearJunctions"
        Flow.Controls.Add(Me.btn_TransientJunctionsClearJunctions)
        Me.cmb_TransientJunctionsXUnits.Name = "cmb_TransientJunctionsXUnits"
        Flow.Controls.Add(Me.cmb_TransientJunctionsXUnits)
        Me.cmb_TransientJunctionsYUnits.Name = "cmb_TransientJunctionsYUnits"
        Flow.Controls.Add(Me.cmb_TransientJunctionsYUnits)
        Me.lbl_TransientJunctionsXUnits.Name = "lbl_TransientJunctionsXUnits"
        Flow.Controls.Add(Me.lbl_TransientJunctionsXUnits)
        Me.lbl_TransientJunctionsParameterY2.Name = "lbl_TransientJunctionsParameterY2"
        Flow.Controls.Add(Me.lbl_TransientJunctionsParameterY2)
        Me.chk_ProfileDesignAlerts.Name = "chk_ProfileDesignAlerts"
        Flow.Controls.Add(Me.chk_ProfileDesignAlerts)
        Me.cmb_ProfileYUnits.Name = "cmb_ProfileYUnits"
        Flow.Controls.Add(Me.cmb_ProfileYUnits)
        Me.cmb_ProfileXUnits.Name = "cmb_ProfileXUnits"
        Flow.Controls.Add(Me.cmb_ProfileXUnits)
        Me.btn_ProfilePipesSelectList_Workspace.Name = "btn_ProfilePipesSelectList_Workspace"
        Flow.Controls.Add(Me.btn_ProfilePipesSelectList_Workspace)
        Me.btn_ProfilePipesSelectList_Invert.Name = "btn_ProfilePipesSelectList_Invert"
        Flow.Controls.Add(Me.btn_ProfilePipesSelectList_Invert)
        Me.btn_ProfilePipesSelectList_None.Name = "btn_ProfilePipesSelectList_None"
        Flow.Controls.Add(Me.btn_ProfilePipesSelectList_None)
        Me.btn_ProfilePipesSelectList_All.Name = "btn_ProfilePipesSelectList_All"
        Flow.Controls.Add(Me.btn_ProfilePipesSelectList_All)
        Me.btn_ProfilePipesSelectList_Special.Name = "btn_ProfilePipesSelectList_Special"
        Flow.Controls.Add(Me.btn_ProfilePipesSelectList_Special)
        Me.lbl_ProfileParameterY2.Name = "lbl_ProfileParameterY2"
        Flow.Controls.Add(Me.lbl_ProfileParameterY2)
        Me.chk_GradelineSteadyState.Name = "chk_GradelineSteadyState"
        Flow.Controls.Add(Me.chk_GradelineSteadyState)
        Me.chklst_GradelineParameters.Name = "chklst_GradelineParameters"
        Flow.Controls.Add(Me.chklst_GradelineParameters)
        Me.btn_GradelineSelectList_Workspace.Name = "btn_GradelineSelectList_Workspace"
        Flow.Controls.Add(Me.btn_GradelineSelectList_Workspace)
        Me.btn_GradelineSelectList_Invert.Name = "btn_GradelineSelectList_Invert"
        Flow.Controls.Add(Me.btn_GradelineSelectList_Invert)
        Me.btn_GradelineSelectList_Special.Name = "btn_GradelineSelectList_Special"
        Flow.Controls.Add(Me.btn_GradelineSelectList_Special)
        Me.btn_GradelineSelectList_All.Name = "btn_GradelineSelectList_All"
        Flow.Controls.Add(Me.btn_GradelineSelectList_All)
        Me.btn_GradelineSelectList_None.Name = "btn_GradelineSelectList_None"
        Flow.Controls.Add(Me.btn_GradelineSelectList_None)
        Me.cmb_GradelineXUnits.Name = "cmb_GradelineXUnits"
        Flow.Controls.Add(Me.cmb_GradelineXUnits)
        Me.cmb_GradelineYUnits.Name = "cmb_GradelineYUnits"
        Flow.Controls.Add(Me.cmb_GradelineYUnits)
        Me.lbl_GradelineXUnits.Name = "lbl_GradelineXUnits"
        Flow.Controls.Add(Me.lbl_GradelineXUnits)
        Me.lbl_GradelineYUnits.Name = "lbl_GradelineYUnits"
        Flow.Controls.Add(Me.lbl_GradelineYUnits)
        Me.btn_SolutionsComponentsSelectListSelected_Special.Name = "btn_SolutionsComponentsSelectListSelected_Special"
        Flow.Controls.Add(Me.btn_SolutionsComponentsSelectListSelected_Special)
        Me.btn_SolutionsComponentsSelectListSelected_All.Name = "btn_SolutionsComponentsSelectListSelected_All"
        Flow.Controls.Add(Me.btn_SolutionsComponentsSelectListSelected_All)
        Me.btn_SolutionsComponentsSelectListSelected_None.Name = "btn_SolutionsComponentsSelectListSelected_None"
        Flow.Controls.Add(Me.btn_SolutionsComponentsSelectListSelected_None)
        Me.btn_SolutionsComponentsSelectListSelected_Invert.Name = "btn_SolutionsComponentsSelectListSelected_Invert"
        Flow.Controls.Add(Me.btn_SolutionsComponentsSelectListSelected_Invert)
        Me.btn_SolutionsComponentsSelectListSelected_Workspace.Name = "btn_SolutionsComponentsSelectListSelected_Workspace"
        Flow.Controls.Add(Me.btn_SolutionsComponentsSelectListSelected_Workspace)
        Me.cmb_SolutionsXUnits.Name = "cmb_SolutionsXUnits"
        Flow.Controls.Add(Me.cmb_SolutionsXUnits)
        Me.cmb_SolutionsYUnits.Name = "cmb_SolutionsYUnits"
        Flow.Controls.Add(Me.cmb_SolutionsYUnits)
        Me.lbl_SolutionsXUnits.Name = "lbl_SolutionsXUnits"
        Flow.Controls.Add(Me.lbl_SolutionsXUnits)
        Me.lbl_SolutionsYUnits.Name = "lbl_SolutionsYUnits"
        Flow.Controls.Add(Me.lbl_SolutionsYUnits)
        Me.cmb_XTSYUnits.Name = "cmb_XTSYUnits"
        Flow.Controls.Add(Me.cmb_XTSYUnits)
        Me.cmb_XTSXUnits.Name = "cmb_XTSXUnits"
        Flow.Controls.Add(Me.cmb_XTSXUnits)
        Me.opt_XTSTimeRange_UserSpecified.Name = "opt_XTSTimeRange_UserSpecified"
        Flow.Controls.Add(Me.opt_XTSTimeRange_UserSpecified)
        Me.opt_XTSTimeRange_AllTimes.Name = "opt_XTSTimeRange_AllTimes"
        Flow.Controls.Add(Me.opt_XTSTimeRange_AllTimes)
        Me.txt_XTSTimeRangeStop.Name = "txt_XTSTimeRangeStop"
        Flow.Controls.Add(Me.txt_XTSTimeRangeStop)
        Me.txt_XTSTimeRangeStart.Name = "txt_XTSTimeRangeStart"
        Flow.Controls.Add(Me.txt_XTSTimeRangeStart)
        Me.chklst_XTSObjects.Name = "chklst_XTSObjects"
        Flow.Controls.Add(Me.chklst_XTSObjects)
        Me.btn_XTSObjects_Special.Name = "btn_XTSObjects_Special"
        Flow.Controls.Add(Me.btn_XTSObjects_Special)
        Me.btn_XTSObjects_All.Name = "btn_XTSObjects_All"
        Flow.Controls.Add(Me.btn_XTSObjects_All)
        Me.btn_XTSObjects_None.Name = "btn_XTSObjects_None"
        Flow.Controls.Add(Me.btn_XTSObjects_None)
        Me.btn_XTSObjects_Invert.Name = "btn_XTSObjects_Invert"
        Flow.Controls.Add(Me.btn_XTSObjects_Invert)
        Me.btn_XTSObjects_Workspace.Name = "btn_XTSObjects_Workspace"
        Flow.Controls.Add(Me.btn_XTSObjects_Workspace)
        Me.lbl_XTSObjects.Name = "lbl_XTSObjects"
        Flow.Controls.Add(Me.lbl_XTSObjects)
        Me.chk_XTSDesignAlerts.Name = "chk_XTSDesignAlerts"
        Flow.Controls.Add(Me.chk_XTSDesignAlerts)
        Me.lbl_XTSParameterY2.Name = "lbl_XTSParameterY2"
        Flow.Controls.Add(Me.lbl_XTSParameterY2)
        Me.lbl_XTSXUnits.Name = "lbl_XTSXUnits"
        Flow.Controls.Add(Me.lbl_XTSXUnits)
        Me.chk_SlurryShowWaterCurve.Name = "chk_SlurryShowWaterCurve"
        Flow.Controls.Add(Me.chk_SlurryShowWaterCurve)
        Me.cmb_SlurryXUnits.Name = "cmb_SlurryXUnits"
        Flow.Controls.Add(Me.cmb_SlurryXUnits)
        Me.cmb_SlurryYUnits.Name = "cmb_SlurryYUnits"
        Flow.Controls.Add(Me.cmb_SlurryYUnits)
        Me.cmb_SlurryFlowParameter.Name = "cmb_SlurryFlowParameter"
        Flow.Controls.Add(Me.cmb_SlurryFlowParameter)
        Me.cmb_SlurryPressureParameter.Name = "cmb_SlurryPressureParameter"
        Flow.Controls.Add(Me.cmb_SlurryPressureParameter)
        Me.txt_SlurryStart.Name = "txt_SlurryStart"
        Flow.Controls.Add(Me.txt_SlurryStart)
        Me.txt_SlurryEnd.Name = "txt_SlurryEnd"
        Flow.Controls.Add(Me.txt_SlurryEnd)
        Me.cmb_SlurryDataPoints.Name = "cmb_SlurryDataPoints"
        Flow.Controls.Add(Me.cmb_SlurryDataPoints)
        Me.lbl_SlurryStartSystemCurve.Name = "lbl_SlurryStartSystemCurve"
        Flow.Controls.Add(Me.lbl_SlurryStartSystemCurve)
        Me.lbl_SlurryOperatingPointHeader.Name = "lbl_SlurryOperatingPointHeader"
        Flow.Controls.Add(Me.lbl_SlurryOperatingPointHeader)
        Me.lbl_SlurryVsmHeader.Name = "lbl_SlurryVsmHeader"
        Flow.Controls.Add(Me.lbl_SlurryVsmHeader)
        Me.lbl_SlurryStart.Name = "lbl_SlurryStart"
        Flow.Controls.Add(Me.lbl_SlurryStart)
        Me.lbl_DataPointsSlurrySystem.Name = "lbl_DataPointsSlurrySystem"
        Flow.Controls.Add(Me.lbl_DataPointsSlurrySystem)
        Me.lbl_SlurryOperatingPoint.Name = "lbl_SlurryOperatingPoint"
        Flow.Controls.Add(Me.lbl_SlurryOperatingPoint)
        Me.lbl_SlurryVsm.Name = "lbl_SlurryVsm"
        Flow.Controls.Add(Me.lbl_SlurryVsm)
        Me.chk_SlurryShowPumpCurve.Name = "chk_SlurryShowPumpCurve"
        Flow.Controls.Add(Me.chk_SlurryShowPumpCurve)
        Me.lbl_SlurryFlowParameter.Name = "lbl_SlurryFlowParameter"
        Flow.Controls.Add(Me.lbl_SlurryFlowParameter)
        Me.lbl_SlurryPressureParameter.Name = "lbl_SlurryPressureParameter"
        Flow.Controls.Add(Me.lbl_SlurryPressureParameter)
        Me.lbl_SlurryInverseTime.Name = "lbl_SlurryInverseTime"
        Flow.Controls.Add(Me.lbl_SlurryInverseTime)
        Me.txt_Stoptimeforce.Name = "txt_Stoptimeforce"
        Flow.Controls.Add(Me.txt_Stoptimeforce)
        Me.txt_StartTimeForce.Name = "txt_StartTimeForce"
        Flow.Controls.Add(Me.txt_StartTimeForce)
        Me.opt_StartStoptimeForce_AllTimes.Name = "opt_StartStoptimeForce_AllTimes"
        Flow.Controls.Add(Me.opt_StartStoptimeForce_AllTimes)
        Me.opt_StartStoptimeForce_UserSpecified.Name = "opt_StartStoptimeForce_UserSpecified"
        Flow.Controls.Add(Me.opt_StartStoptimeForce_UserSpecified)
        Me.frm_TimeFrameForce.Name = "frm_TimeFrameForce"
        Flow.Controls.Add(Me.frm_TimeFrameForce)
        Me.cmb_XUnits_Forces.Name = "cmb_XUnits_Forces"
        Flow.Controls.Add(Me.cmb_XUnits_Forces)
        Me.cmb_YUnits_Forces.Name = "cmb_YUnits_Forces"
        Flow.Controls.Add(Me.cmb_YUnits_Forces)
        Me.opt_DisplayPairs_ShowApplied.Name = "opt_DisplayPairs_ShowApplied"
        Flow.Controls.Add(Me.opt_DisplayPairs_ShowApplied)
        Me.opt_DisplayPairs_ShowAll.Name = "opt_DisplayPairs_ShowAll"
        Flow.Controls.Add(Me.opt_DisplayPairs_ShowAll)
        Me.btn_SelectGridPair_Invert.Name = "btn_SelectGridPair_Invert"
        Flow.Controls.Add(Me.btn_SelectGridPair_Invert)
        Me.btn_SelectGridPair_None.Name = "btn_SelectGridPair_None"
        Flow.Controls.Add(Me.btn_SelectGridPair_None)
        Me.btn_SelectGridPair_All.Name = "btn_SelectGridPair_All"
        Flow.Controls.Add(Me.btn_SelectGridPair_All)
        Me.chk_ForcesComponentsMomentum.Name = "chk_ForcesComponentsMomentum"
        Flow.Controls.Add(Me.chk_ForcesComponentsMomentum)
        Me.chk_ForcesComponentsFriction.Name = "chk_ForcesComponentsFriction"
        Flow.Controls.Add(Me.chk_ForcesComponentsFriction)
        Me.Panel2.Name = "Panel2"
        Flow.Controls.Add(Me.Panel2)
        Me.pnl_PVSControlValvesListCommands.Name = "pnl_PVSControlValvesListCommands"
        Flow.Controls.Add(Me.pnl_PVSControlValvesListCommands)
        Me.pnl_GradelineParameters.Name = "pnl_GradelineParameters"
        Flow.Controls.Add(Me.pnl_GradelineParameters)
        Me.lbl_ProfileXUnits.Name = "lbl_ProfileXUnits"
        Flow.Controls.Add(Me.lbl_ProfileXUnits)
        Me.pnl_ForceGrid.Name = "pnl_ForceGrid"
        Flow.Controls.Add(Me.pnl_ForceGrid)
        Me.lbl_PvSShowCompositeEfficiencyCurve.Name = "lbl_PvSShowCompositeEfficiencyCurve"
        Flow.Controls.Add(Me.lbl_PvSShowCompositeEfficiencyCurve)
        Me.lbl_PvSShowIndividualPumpCurves.Name = "lbl_PvSShowIndividualPumpCurves"
        Flow.Controls.Add(Me.lbl_PvSShowIndividualPumpCurves)
        Me.lbl_PvSGenerationMethod.Name = "lbl_PvSGenerationMethod"
        Flow.Controls.Add(Me.lbl_PvSGenerationMethod)
        Me.lbl_PvSValveStateChanges.Name = "lbl_PvSValveStateChanges"
        Flow.Controls.Add(Me.lbl_PvSValveStateChanges)
        Me.lbl_PvSControlValves.Name = "lbl_PvSControlValves"
        Flow.Controls.Add(Me.lbl_PvSControlValves)
        Me.pnl_PvSPumpsDDLeft.Name = "pnl_PvSPumpsDDLeft"
        Flow.Controls.Add(Me.pnl_PvSPumpsDDLeft)
        Me.lbl_PvSPumps.Name = "lbl_PvSPumps"
        Flow.Controls.Add(Me.lbl_PvSPumps)
        Me.lbl_PvSFlowRange.Name = "lbl_PvSFlowRange"
        Flow.Controls.Add(Me.lbl_PvSFlowRange)
        Me.lbl_PvSFlowType.Name = "lbl_PvSFlowType"
        Flow.Controls.Add(Me.lbl_PvSFlowType)
        Me.lbl_PVSCurveType.Name = "lbl_PVSCurveType"
        Flow.Controls.Add(Me.lbl_PVSCurveType)
        Me.lbl_PvSPressureType.Name = "lbl_PvSPressureType"
        Flow.Controls.Add(Me.lbl_PvSPressureType)
        Me.pnl_PvSPumpsDDRight.Name = "pnl_PvSPumpsDDRight"
        Flow.Controls.Add(Me.pnl_PvSPumpsDDRight)
        Me.pnl_PVSPumpsListCommands.Name = "pnl_PVSPumpsListCommands"
        Flow.Controls.Add(Me.pnl_PVSPumpsListCommands)
        Me.cmb_PvSCurveType.Name = "cmb_PvSCurveType"
        Flow.Controls.Add(Me.cmb_PvSCurveType)
        Me.cmb_PVSFlowType.Name = "cmb_PVSFlowType"
        Flow.Controls.Add(Me.cmb_PVSFlowType)
        Me.cmb_PvSPressureType.Name = "cmb_PvSPressureType"
        Flow.Controls.Add(Me.cmb_PvSPressureType)
        Me.cmb_PvSGenerationMethod.Name = "cmb_PvSGenerationMethod"
        Flow.Controls.Add(Me.cmb_PvSGenerationMethod)
        Me.cmb_PvSYUnits.Name = "cmb_PvSYUnits"
        Flow.Controls.Add(Me.cmb_PvSYUnits)
        Me.btn_Apply.Name = "btn_Apply"
        Flow.Controls.Add(Me.btn_Apply)
        Me.lbl_ProfileParameter.Name = "lbl_ProfileParameter"
        Flow.Controls.Add(Me.lbl_ProfileParameter)
        Me.lbl_ProfilePipes.Name = "lbl_ProfilePipes"
        Flow.Controls.Add(Me.lbl_ProfilePipes)
        Me.cmb_ProfileParameters.Name = "cmb_ProfileParameters"
        Flow.Controls.Add(Me.cmb_ProfileParameters)
        Me.lbl_ProfilePathType.Name = "lbl_ProfilePathType"
        Flow.Controls.Add(Me.lbl_ProfilePathType)
        Me.pnl_ProfilePipesDDRight.Name = "pnl_ProfilePipesDDRight"
        Flow.Controls.Add(Me.pnl_ProfilePipesDDRight)
        Me.chklst_ProfilePipes.Name = "chklst_ProfilePipes"
        Flow.Controls.Add(Me.chklst_ProfilePipes)
        Me.GRD_ProfilePipes.Name = "GRD_ProfilePipes"
        Flow.Controls.Add(Me.GRD_ProfilePipes)
        Me.pnl_ProfilePipeListCommands.Name = "pnl_ProfilePipeListCommands"
        Flow.Controls.Add(Me.pnl_ProfilePipeListCommands)
        Me.lbl_ProfileMaxMin.Name = "lbl_ProfileMaxMin"
        Flow.Controls.Add(Me.lbl_ProfileMaxMin)
        Me.lbl_ProfileAnimate.Name = "lbl_ProfileAnimate"
        Flow.Controls.Add(Me.lbl_ProfileAnimate)
        Me.lbl_ProfileDesignAlert.Name = "lbl_ProfileDesignAlert"
        Flow.Controls.Add(Me.lbl_ProfileDesignAlert)
        Me.cmb_ProfilePathType.Name = "cmb_ProfilePathType"
        Me.cmb_ProfilePathType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ProfilePathType.Items.AddRange(New Object() {"Pipes", "Groups"})
        Flow.Controls.Add(Me.cmb_ProfilePathType)
        Me.cmb_ProfileMaxMin.Name = "cmb_ProfileMaxMin"
        Me.cmb_ProfileMaxMin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ProfileMaxMin.Items.AddRange(New Object() {"None", "Maximum and Minimum", "Maximum", "Minimum"})
        Flow.Controls.Add(Me.cmb_ProfileMaxMin)
        Me.lbl_GradelinePathType.Name = "lbl_GradelinePathType"
        Flow.Controls.Add(Me.lbl_GradelinePathType)
        Me.pnl_GradelinePipesDDRight.Name = "pnl_GradelinePipesDDRight"
        Flow.Controls.Add(Me.pnl_GradelinePipesDDRight)
        Me.chklst_GradelinePipes.Name = "chklst_GradelinePipes"
        Flow.Controls.Add(Me.chklst_GradelinePipes)
        Me.GRD_GradelinePipes.Name = "GRD_GradelinePipes"
        Flow.Controls.Add(Me.GRD_GradelinePipes)
        Me.pnl_GradelinePipesCommands.Name = "pnl_GradelinePipesCommands"
        Flow.Controls.Add(Me.pnl_GradelinePipesCommands)
        Me.lbl_GradelineMaxMin.Name = "lbl_GradelineMaxMin"
        Flow.Controls.Add(Me.lbl_GradelineMaxMin)
        Me.lbl_GradelineAnimate.Name = "lbl_GradelineAnimate"
        Flow.Controls.Add(Me.lbl_GradelineAnimate)
        Me.lbl_GradelineDesignAlert.Name = "lbl_GradelineDesignAlert"
        Flow.Controls.Add(Me.lbl_GradelineDesignAlert)
        Me.cmb_GradelinePathType.Name = "cmb_GradelinePathType"
        Me.cmb_GradelinePathType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_GradelinePathType.Items.AddRange(New Object() {"Pipes", "Groups"})
        Me.cmb_SolutionsComponentsFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_SolutionsComponentsFilter.Items.AddRange(New Object() {"Pipes", "Junctions"})
        Me.cmb_SolutionsParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_SolutionsParameter.Items.AddRange(New Object() {"Parameters Shown in Output", "All Parameters"})
        Flow.Controls.Add(Me.cmb_GradelinePathType)
        Me.lbl_GradelineParametersDDLeft.Name = "lbl_GradelineParametersDDLeft"
        Flow.Controls.Add(Me.lbl_GradelineParametersDDLeft)
        Me.pnl_SolutionsParametersSelectedDDRight.Name = "pnl_SolutionsParametersSelectedDDRight"
        Flow.Controls.Add(Me.pnl_SolutionsParametersSelectedDDRight)
        Me.chklst_SolutionsParameters.Name = "chklst_SolutionsParameters"
        Flow.Controls.Add(Me.chklst_SolutionsParameters)
        Me.lbl_SolutionsParameterFilter.Name = "lbl_SolutionsParameterFilter"
        Flow.Controls.Add(Me.lbl_SolutionsParameterFilter)
        Me.lbl_SolutionsComponents.Name = "lbl_SolutionsComponents"
        Flow.Controls.Add(Me.lbl_SolutionsComponents)
        Me.lbl_SolutionsPipesOrJunctions.Name = "lbl_SolutionsPipesOrJunctions"
        Flow.Controls.Add(Me.lbl_SolutionsPipesOrJunctions)
        Me.pnl_SolutionsComponentsDDRight.Name = "pnl_SolutionsComponentsDDRight"
        Flow.Controls.Add(Me.pnl_SolutionsComponentsDDRight)
        Me.chklst_SolutionsComponents.Name = "chklst_SolutionsComponents"
        Flow.Controls.Add(Me.chklst_SolutionsComponents)
        Me.grd_SolutionsComponents.Name = "grd_SolutionsComponents"
        Flow.Controls.Add(Me.grd_SolutionsComponents)
        Me.pnl_SolutionsComponentsCommands.Name = "pnl_SolutionsComponentsCommands"
        Flow.Controls.Add(Me.pnl_SolutionsComponentsCommands)
        Me.cmb_SolutionsComponentsFilter.Name = "cmb_SolutionsComponentsFilter"
        Flow.Controls.Add(Me.cmb_SolutionsComponentsFilter)
        Me.lbl_SolutionsParameters.Name = "lbl_SolutionsParameters"
        Flow.Controls.Add(Me.lbl_SolutionsParameters)
        Me.cmb_SolutionsParameter.Name = "cmb_SolutionsParameter"
        Flow.Controls.Add(Me.cmb_SolutionsParameter)
        Me.pnl_PvSControlValvesDDLeft.Name = "pnl_PvSControlValvesDDLeft"
        Flow.Controls.Add(Me.pnl_PvSControlValvesDDLeft)
        Me.chk_ProfileSteadyState.Name = "chk_ProfileSteadyState"
        Flow.Controls.Add(Me.chk_ProfileSteadyState)
        Me.lbl_ProfileSteadyState.Name = "lbl_ProfileSteadyState"
        Flow.Controls.Add(Me.lbl_ProfileSteadyState)
        Me.Panel4.Name = "Panel4"
        Flow.Controls.Add(Me.Panel4)
        Me.lbl_GradelineSteadyState.Name = "lbl_GradelineSteadyState"
        Flow.Controls.Add(Me.lbl_GradelineSteadyState)
        Me.chk_GradelineDesignAlerts.Name = "chk_GradelineDesignAlerts"
        Flow.Controls.Add(Me.chk_GradelineDesignAlerts)
        Me.pnlBottom.Name = "pnlBottom"
        Flow.Controls.Add(Me.pnlBottom)
        Me.lbl_Directions.Name = "lbl_Directions"
        Flow.Controls.Add(Me.lbl_Directions)
        Me.txt_SystemFlowStart.Name = "txt_SystemFlowStart"
        Flow.Controls.Add(Me.txt_SystemFlowStart)
        Me.txt_SystemFlowEnd.Name = "txt_SystemFlowEnd"
        Flow.Controls.Add(Me.txt_SystemFlowEnd)
        Me.LBL_SystemFlowUnits.Name = "LBL_SystemFlowUnits"
        Flow.Controls.Add(Me.LBL_SystemFlowUnits)
        Me.cmb_SystemYUnits.Name = "cmb_SystemYUnits"
        Flow.Controls.Add(Me.cmb_SystemYUnits)
        Me.cmb_SystemXUnits.Name = "cmb_SystemXUnits"
        Flow.Controls.Add(Me.cmb_SystemXUnits)
        Me.chk_SystemValveStateChanges.Name = "chk_SystemValveStateChanges"
        Flow.Controls.Add(Me.chk_SystemValveStateChanges)
        Me.cmb_SystemDataPoints.Name = "cmb_SystemDataPoints"
        Flow.Controls.Add(Me.cmb_SystemDataPoints)
        Me.lbl_SystemDataPoints.Name = "lbl_SystemDataPoints"
        Flow.Controls.Add(Me.lbl_SystemDataPoints)
        Me.lbl_SystemValveStateChanges.Name = "lbl_SystemValveStateChanges"
        Flow.Controls.Add(Me.lbl_SystemValveStateChanges)
        Me.lbl_SystemJunctions.Name = "lbl_SystemJunctions"
        Flow.Controls.Add(Me.lbl_SystemJunctions)
        Me.lbl_SystemFlowRate.Name = "lbl_SystemFlowRate"
        Flow.Controls.Add(Me.lbl_SystemFlowRate)
        Me.lbl_SystemPressureType.Name = "lbl_SystemPressureType"
        Flow.Controls.Add(Me.lbl_SystemPressureType)
        Me.lbl_SystemFlowType.Name = "lbl_SystemFlowType"
        Flow.Controls.Add(Me.lbl_SystemFlowType)
        Me.lbl_SystemSearchMethod.Name = "lbl_SystemSearchMethod"
        Flow.Controls.Add(Me.lbl_SystemSearchMethod)
        Me.pnl_SystemFlowRate.Name = "pnl_SystemFlowRate"
        Flow.Controls.Add(Me.pnl_SystemFlowRate)
        Me.cmb_SystemFlowType.Name = "cmb_SystemFlowType"
        Flow.Controls.Add(Me.cmb_SystemFlowType)
        Me.cmb_SystemPressureType.Name = "cmb_SystemPressureType"
        Flow.Controls.Add(Me.cmb_SystemPressureType)
        Me.cmb_SystemSearchMethod.Name = "cmb_SystemSearchMethod"
        Flow.Controls.Add(Me.cmb_SystemSearchMethod)
        Me.cmb_SystemJunctions.Name = "cmb_SystemJunctions"
        Flow.Controls.Add(Me.cmb_SystemJunctions)
        Me.lbl_SlurryDataPoints.Name = "lbl_SlurryDataPoints"
        Flow.Controls.Add(Me.lbl_SlurryDataPoints)
        Me.lbl_SlurryPumpCurve.Name = "lbl_SlurryPumpCurve"
        Flow.Controls.Add(Me.lbl_SlurryPumpCurve)
        Me.lbl_SlurryWaterSystemCurve.Name = "lbl_SlurryWaterSystemCurve"
        Flow.Controls.Add(Me.lbl_SlurryWaterSystemCurve)
        Me.Panel1.Name = "Panel1"
        Flow.Controls.Add(Me.Panel1)
        Me.lbl_XTSParameters.Name = "lbl_XTSParameters"
        Flow.Controls.Add(Me.lbl_XTSParameters)
        Me.cmb_XTSTypes.Name = "cmb_XTSTypes"
        Flow.Controls.Add(Me.cmb_XTSTypes)
        Me.lbl_XTSTypes.Name = "lbl_XTSTypes"
        Flow.Controls.Add(Me.lbl_XTSTypes)
        Me.pnl_XTSObjectsRight.Name = "pnl_XTSObjectsRight"
        Flow.Controls.Add(Me.pnl_XTSObjectsRight)
        Me.pnl_XTSObjectsCommands.Name = "pnl_XTSObjectsCommands"
        Flow.Controls.Add(Me.pnl_XTSObjectsCommands)
        Me.lbl_XTSDesignAlerts.Name = "lbl_XTSDesignAlerts"
        Flow.Controls.Add(Me.lbl_XTSDesignAlerts)
        Me.pnl_XTSObjectsLeft.Name = "pnl_XTSObjectsLeft"
        Flow.Controls.Add(Me.pnl_XTSObjectsLeft)
        Me.pnl_XTSTimeRange.Name = "pnl_XTSTimeRange"
        Flow.Controls.Add(Me.pnl_XTSTimeRange)
        Me.pnl_XTSTimeRangeOption.Name = "pnl_XTSTimeRangeOption"
        Flow.Controls.Add(Me.pnl_XTSTimeRangeOption)
        Me.lbl_XTSParameterFilter.Name = "lbl_XTSParameterFilter"
        Flow.Controls.Add(Me.lbl_XTSParameterFilter)
        Me.lbl_XTSTimeRange.Name = "lbl_XTSTimeRange"
        Flow.Controls.Add(Me.lbl_XTSTimeRange)
        Me.cmb_XTSParameterY.Name = "cmb_XTSParameterY"
        Flow.Controls.Add(Me.cmb_XTSParameterY)
        Me.cmb_XTSParameterFilter.Name = "cmb_XTSParameterFilter"
        Flow.Controls.Add(Me.cmb_XTSParameterFilter)
        Me.pnl_ProfilePipes.Name = "pnl_ProfilePipes"
        Flow.Controls.Add(Me.pnl_ProfilePipes)
        Me.pnl_GradelinePipes.Name = "pnl_GradelinePipes"
        Flow.Controls.Add(Me.pnl_GradelinePipes)
        Me.pnl_SolutionsPipes.Name = "pnl_SolutionsPipes"
        Flow.Controls.Add(Me.pnl_SolutionsPipes)
        Me.btn_Close.Name = "btn_Close"
        Flow.Controls.Add(Me.btn_Close)
        Me.pnl_PVSControlValves.Name = "pnl_PVSControlValves"
        Flow.Controls.Add(Me.pnl_PVSControlValves)
        Me.pnl_Apply.Name = "pnl_Apply"
        Flow.Controls.Add(Me.pnl_Apply)
        Me.lbl_Error.Name = "lbl_Error"
        Flow.Controls.Add(Me.lbl_Error)
        Me.tl_Profile.Name = "tl_Profile"
        Flow.Controls.Add(Me.tl_Profile)
        Me.tl_Gradeline.Name = "tl_Gradeline"
        Flow.Controls.Add(Me.tl_Gradeline)
        Me.tl_PvS.Name = "tl_PvS"
        Flow.Controls.Add(Me.tl_PvS)
        Me.tl_XTS.Name = "tl_XTS"
        Flow.Controls.Add(Me.tl_XTS)
        Me.tl_System.Name = "tl_System"
        Flow.Controls.Add(Me.tl_System)
        Me.tl_Slurry.Name = "tl_Slurry"
        Flow.Controls.Add(Me.tl_Slurry)
        Me.tl_Solutions.Name = "tl_Solutions"
        Flow.Controls.Add(Me.tl_Solutions)
        Me.pnl_PVS.Name = "pnl_PVS"
        Flow.Controls.Add(Me.pnl_PVS)
        Me.pnl_SystemCurve.Name = "pnl_SystemCurve"
        Flow.Controls.Add(Me.pnl_SystemCurve)
        Me.pnl_Profile.Name = "pnl_Profile"
        Flow.Controls.Add(Me.pnl_Profile)
        Me.pnl_Gradeline.Name = "pnl_Gradeline"
        Flow.Controls.Add(Me.pnl_Gradeline)
        Me.pnl_Solutions.Name = "pnl_Solutions"
        Flow.Controls.Add(Me.pnl_Solutions)
        Me.pnl_XTS.Name = "pnl_XTS"
        Flow.Controls.Add(Me.pnl_XTS)
        Me.pnl_Slurry.Name = "pnl_Slurry"
        Flow.Controls.Add(Me.pnl_Slurry)
        Me.Panel5.Name = "Panel5"
        Flow.Controls.Add(Me.Panel5)
        Me.pnl_TransientPipe.Name = "pnl_TransientPipe"
        Flow.Controls.Add(Me.pnl_TransientPipe)
        Me.tl_TransientPipe.Name = "tl_TransientPipe"
        Flow.Controls.Add(Me.tl_TransientPipe)
        Me.lbl_TransientPipeDesignAlerts.Name = "lbl_TransientPipeDesignAlerts"
        Flow.Controls.Add(Me.lbl_TransientPipeDesignAlerts)
        Me.cmb_TransientPipeParameters.Name = "cmb_TransientPipeParameters"
        Flow.Controls.Add(Me.cmb_TransientPipeParameters)
        Me.lbl_TransientPipeParameterY1.Name = "lbl_TransientPipeParameterY1"
        Flow.Controls.Add(Me.lbl_TransientPipeParameterY1)
        Me.CHK_TransientPipeDesignAlerts.Name = "CHK_TransientPipeDesignAlerts"
        Flow.Controls.Add(Me.CHK_TransientPipeDesignAlerts)
        Me.pnl_TransientPipeSelect.Name = "pnl_TransientPipeSelect"
        Flow.Controls.Add(Me.pnl_TransientPipeSelect)
        Me.pnl_TransientPipeSelectBtns.Name = "pnl_TransientPipeSelectBtns"
        Flow.Controls.Add(Me.pnl_TransientPipeSelectBtns)
        Me.lbl_TransientPipeSelect.Name = "lbl_TransientPipeSelect"
        Flow.Controls.Add(Me.lbl_TransientPipeSelect)
        Me.pnl_TransientPipeSelected.Name = "pnl_TransientPipeSelected"
        Flow.Controls.Add(Me.pnl_TransientPipeSelected)
        Me.lbl_TransientPipePipeStation.Name = "lbl_TransientPipePipeStation"
        Flow.Controls.Add(Me.lbl_TransientPipePipeStation)
        Me.lbl_TransientPipeTimeFrame.Name = "lbl_TransientPipeTimeFrame"
        Flow.Controls.Add(Me.lbl_TransientPipeTimeFrame)
        Me.pnl_TransientPipeTimes.Name = "pnl_TransientPipeTimes"
        Flow.Controls.Add(Me.pnl_TransientPipeTimes)
        Me.pnl_TransientJunction.Name = "pnl_TransientJunction"
        Flow.Controls.Add(Me.pnl_TransientJunction)
        Me.tl_TransientJunctions.Name = "tl_TransientJunctions"
        Flow.Controls.Add(Me.tl_TransientJunctions)
        Me.lbl_TransientJunctionsDesignAlerts.Name = "lbl_TransientJunctionsDesignAlerts"
        Flow.Controls.Add(Me.lbl_TransientJunctionsDesignAlerts)
        Me.cmb_TransientJunctionsParameter.Name = "cmb_TransientJunctionsParameter"
        Flow.Controls.Add(Me.cmb_TransientJunctionsParameter)
        Me.lbl_TransientJunctionsParameterY1.Name = "lbl_TransientJunctionsParameterY1"
        Flow.Controls.Add(Me.lbl_TransientJunctionsParameterY1)
        Me.lbl_TransientJunctionsTimeFrame.Name = "lbl_TransientJunctionsTimeFrame"
        Flow.Controls.Add(Me.lbl_TransientJunctionsTimeFrame)
        Me.chk_TransientJunctionsDesignAlerts.Name = "chk_TransientJunctionsDesignAlerts"
        Flow.Controls.Add(Me.chk_TransientJunctionsDesignAlerts)
        Me.pnl_TransientJunctionsSelect.Name = "pnl_TransientJunctionsSelect"
        Flow.Controls.Add(Me.pnl_TransientJunctionsSelect)
        Me.pnl_TransientJunctionsBtns.Name = "pnl_TransientJunctionsBtns"
        Flow.Controls.Add(Me.pnl_TransientJunctionsBtns)
        Me.pnl_TransientJunctionsSelected.Name = "pnl_TransientJunctionsSelected"
        Flow.Controls.Add(Me.pnl_TransientJunctionsSelected)
        Me.pnl_TransientJunctionsTimeAuto.Name = "pnl_TransientJunctionsTimeAuto"
        Flow.Controls.Add(Me.pnl_TransientJunctionsTimeAuto)
        Me.pnl_ForcesAll.Name = "pnl_ForcesAll"
        Flow.Controls.Add(Me.pnl_ForcesAll)
        Me.tl_Forces.Name = "tl_Forces"
        Flow.Controls.Add(Me.tl_Forces)
        Me.lbl_ForcesTimeFrame.Name = "lbl_ForcesTimeFrame"
        Flow.Controls.Add(Me.lbl_ForcesTimeFrame)
        Me.Panel28.Name = "Panel28"
        Flow.Controls.Add(Me.Panel28)
        Me.pnl_ForceSelected.Name = "pnl_ForceSelected"
        Flow.Controls.Add(Me.pnl_ForceSelected)
        Me.chklst_Forces.Name = "chklst_Forces"
        Flow.Controls.Add(Me.chklst_Forces)
        Me.pnl_Forces.Name = "pnl_Forces"
        Flow.Controls.Add(Me.pnl_Forces)
        Me.lbl_ForcesSets.Name = "lbl_ForcesSets"
        Flow.Controls.Add(Me.lbl_ForcesSets)
        Me.pnl_ForcesBtns.Name = "pnl_ForcesBtns"
        Flow.Controls.Add(Me.pnl_ForcesBtns)
        Me.btn_ForcesInvert.Name = "btn_ForcesInvert"
        Flow.Controls.Add(Me.btn_ForcesInvert)
        Me.btn_ForcesNone.Name = "btn_ForcesNone"
        Flow.Controls.Add(Me.btn_ForcesNone)
        Me.btn_ForcesAll.Name = "btn_ForcesAll"
        Flow.Controls.Add(Me.btn_ForcesAll)
        Me.btn_ForcesDetails.Name = "btn_ForcesDetails"
        Flow.Controls.Add(Me.btn_ForcesDetails)
        Me.pnl_ForceWarningsList.Name = "pnl_ForceWarningsList"
        Flow.Controls.Add(Me.pnl_ForceWarningsList)
        Me.pnl_ForcesWarnings.Name = "pnl_ForcesWarnings"
        Flow.Controls.Add(Me.pnl_ForcesWarnings)
        Me.lbl_ForcesWarningsHeader.Name = "lbl_ForcesWarningsHeader"
        Flow.Controls.Add(Me.lbl_ForcesWarningsHeader)
        Me.lbl_ForcesComponents.Name = "lbl_ForcesComponents"
        Flow.Controls.Add(Me.lbl_ForcesComponents)
        Me.pnl_ForceComponentsChk.Name = "pnl_ForceComponentsChk"
        Flow.Controls.Add(Me.pnl_ForceComponentsChk)
        Me.lbl_PVSNeglectPressure.Name = "lbl_PVSNeglectPressure"
        Flow.Controls.Add(Me.lbl_PVSNeglectPressure)
        Me.pnl_TransientPipeY1.Name = "pnl_TransientPipeY1"
        Flow.Controls.Add(Me.pnl_TransientPipeY1)
        Me.pnl_TransientPipeY2.Name = "pnl_TransientPipeY2"
        Flow.Controls.Add(Me.pnl_TransientPipeY2)
        Me.cmb_TransientPipeParametersY2.Name = "cmb_TransientPipeParametersY2"
        Flow.Controls.Add(Me.cmb_TransientPipeParametersY2)
        Me.cmb_TransientPipeYUnitsY2.Name = "cmb_TransientPipeYUnitsY2"
        Flow.Controls.Add(Me.cmb_TransientPipeYUnitsY2)
        Me.AftTableLayout1.Name = "AftTableLayout1"
        Flow.Controls.Add(Me.AftTableLayout1)
        Me.pnl_TransientJctY2.Name = "pnl_TransientJctY2"
        Flow.Controls.Add(Me.pnl_TransientJctY2)
        Me.cmb_TransientJunctionsParameterY2.Name = "cmb_TransientJunctionsParameterY2"
        Flow.Controls.Add(Me.cmb_TransientJunctionsParameterY2)
        Me.cmb_TransientJunctionsY2Units.Name = "cmb_TransientJunctionsY2Units"
        Flow.Controls.Add(Me.cmb_TransientJunctionsY2Units)
        Me.pnl_TransientJctY1.Name = "pnl_TransientJctY1"
        Flow.Controls.Add(Me.pnl_TransientJctY1)
        Me.AftTableLayout2.Name = "AftTableLayout2"
        Flow.Controls.Add(Me.AftTableLayout2)
        Me.Panel11.Name = "Panel11"
        Flow.Controls.Add(Me.Panel11)
        Me.lbl_TransientJunctions.Name = "lbl_TransientJunctions"
        Flow.Controls.Add(Me.lbl_TransientJunctions)
        Me.lbl_TransientJunctionsSelect.Name = "lbl_TransientJunctionsSelect"
        Flow.Controls.Add(Me.lbl_TransientJunctionsSelect)
        Me.pnl_ProfileParameterY2.Name = "pnl_ProfileParameterY2"
        Flow.Controls.Add(Me.pnl_ProfileParameterY2)
        Me.cmb_ProfileParametersY2.Name = "cmb_ProfileParametersY2"
        Flow.Controls.Add(Me.cmb_ProfileParametersY2)
        Me.cmb_ProfileY2Units.Name = "cmb_ProfileY2Units"
        Flow.Controls.Add(Me.cmb_ProfileY2Units)
        Me.pnl_ProfileParameterY1.Name = "pnl_ProfileParameterY1"
        Flow.Controls.Add(Me.pnl_ProfileParameterY1)
        Me.pnl_XTSParameterY2.Name = "pnl_XTSParameterY2"
        Flow.Controls.Add(Me.pnl_XTSParameterY2)
        Me.cmb_XTSParameterY2.Name = "cmb_XTSParameterY2"
        Flow.Controls.Add(Me.cmb_XTSParameterY2)
        Me.cmb_XTSY2Units.Name = "cmb_XTSY2Units"
        Flow.Controls.Add(Me.cmb_XTSY2Units)
        Me.pnl_XTSParameterY.Name = "pnl_XTSParameterY"
        Flow.Controls.Add(Me.pnl_XTSParameterY)
        Me.tvw_TransientPipeParameters.Name = "tvw_TransientPipeParameters"
        Flow.Controls.Add(Me.tvw_TransientPipeParameters)
        Me.tvw_TransientJunctionParameters.Name = "tvw_TransientJunctionParameters"
        Flow.Controls.Add(Me.tvw_TransientJunctionParameters)
        Me.pnl_ProfileAnimate.Name = "pnl_ProfileAnimate"
        Flow.Controls.Add(Me.pnl_ProfileAnimate)
        Me.Opt_ProfileAnimateSolver.Name = "Opt_ProfileAnimateSolver"
        Flow.Controls.Add(Me.Opt_ProfileAnimateSolver)
        Me.Opt_ProfileAnimateOutput.Name = "Opt_ProfileAnimateOutput"
        Flow.Controls.Add(Me.Opt_ProfileAnimateOutput)
        Me.opt_ProfileAnimateNone.Name = "opt_ProfileAnimateNone"
        Flow.Controls.Add(Me.opt_ProfileAnimateNone)
        Me.lbl_ProfileAnimationTimeUnits.Name = "lbl_ProfileAnimationTimeUnits"
        Flow.Controls.Add(Me.lbl_ProfileAnimationTimeUnits)
        Me.cmb_ProfileAnimationTimeUnits.Name = "cmb_ProfileAnimationTimeUnits"
        Flow.Controls.Add(Me.cmb_ProfileAnimationTimeUnits)
        Me.pnl_GradelineAnimate.Name = "pnl_GradelineAnimate"
        Flow.Controls.Add(Me.pnl_GradelineAnimate)
        Me.OPT_GradelineAnimateSolver.Name = "OPT_GradelineAnimateSolver"
        Flow.Controls.Add(Me.OPT_GradelineAnimateSolver)
        Me.OPT_GradelineAnimateOutput.Name = "OPT_GradelineAnimateOutput"
        Flow.Controls.Add(Me.OPT_GradelineAnimateOutput)
        Me.OPT_GradelineAnimateNone.Name = "OPT_GradelineAnimateNone"
        Flow.Controls.Add(Me.OPT_GradelineAnimateNone)
        Me.pnl_GradelineMaxMin.Name = "pnl_GradelineMaxMin"
        Flow.Controls.Add(Me.pnl_GradelineMaxMin)
        Me.chk_GradelineMin.Name = "chk_GradelineMin"
        Flow.Controls.Add(Me.chk_GradelineMin)
        Me.chk_GradelineMax.Name = "chk_GradelineMax"
        Flow.Controls.Add(Me.chk_GradelineMax)
        Me.cmb_GradelineAnimationTimeUnits.Name = "cmb_GradelineAnimationTimeUnits"
        Flow.Controls.Add(Me.cmb_GradelineAnimationTimeUnits)
        Me.lbl_GradelineAnimationTimeUnits.Name = "lbl_GradelineAnimationTimeUnits"
        Flow.Controls.Add(Me.lbl_GradelineAnimationTimeUnits)
        Me.lbl_TransientPipeSelectPipeStationsHeader.Name = "lbl_TransientPipeSelectPipeStationsHeader"
        Flow.Controls.Add(Me.lbl_TransientPipeSelectPipeStationsHeader)
        Me.tl_TransientPipeTimes.Name = "tl_TransientPipeTimes"
        Flow.Controls.Add(Me.tl_TransientPipeTimes)
        Me.lbl_TransientJunctionTimes.Name = "lbl_TransientJunctionTimes"
        Flow.Controls.Add(Me.lbl_TransientJunctionTimes)
        Me.tl_TransientJunctionTimes.Name = "tl_TransientJunctionTimes"
        Flow.Controls.Add(Me.tl_TransientJunctionTimes)
        Me.tvw_ProfileParameters.Name = "tvw_ProfileParameters"
        Flow.Controls.Add(Me.tvw_ProfileParameters)
        Me.tl_ForcesTimes.Name = "tl_ForcesTimes"
        Flow.Controls.Add(Me.tl_ForcesTimes)
        Me.lbl_ForcesTimes.Name = "lbl_ForcesTimes"
        Flow.Controls.Add(Me.lbl_ForcesTimes)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Flow.Controls.Add(Me.TableLayoutPanel1)
        Me.TextBox1.Name = "TextBox1"
        Flow.Controls.Add(Me.TextBox1)
        Me.TextBox2.Name = "TextBox2"
        Flow.Controls.Add(Me.TextBox2)
        Me.cmb_YUnits_ForcesY2.Name = "cmb_YUnits_ForcesY2"
        Flow.Controls.Add(Me.cmb_YUnits_ForcesY2)
        Me.lbl_ForcesYUnitsY2.Name = "lbl_ForcesYUnitsY2"
        Flow.Controls.Add(Me.lbl_ForcesYUnitsY2)
        Me.Panel3.Name = "Panel3"
        Flow.Controls.Add(Me.Panel3)
        Me.Button1.Name = "Button1"
        Flow.Controls.Add(Me.Button1)
        Me.Label1.Name = "Label1"
        Flow.Controls.Add(Me.Label1)
        Me.Label2.Name = "Label2"
        Flow.Controls.Add(Me.Label2)
        Me.tl_PvSFlowRateUser.Name = "tl_PvSFlowRateUser"
        Flow.Controls.Add(Me.tl_PvSFlowRateUser)
        Me.txt_PvSFlowEnd.Name = "txt_PvSFlowEnd"
        Flow.Controls.Add(Me.txt_PvSFlowEnd)
        Me.txt_PvSFlowStart.Name = "txt_PvSFlowStart"
        Flow.Controls.Add(Me.txt_PvSFlowStart)
        Me.lbl_PvSFlowRateUser.Name = "lbl_PvSFlowRateUser"
        Flow.Controls.Add(Me.lbl_PvSFlowRateUser)
        Me.pnl_PvSXUnits.Name = "pnl_PvSXUnits"
        Flow.Controls.Add(Me.pnl_PvSXUnits)
        Me.pnl_PvSYUnits.Name = "pnl_PvSYUnits"
        Flow.Controls.Add(Me.pnl_PvSYUnits)
        Me.pnl_SolutionsParameter.Name = "pnl_SolutionsParameter"
        Flow.Controls.Add(Me.pnl_SolutionsParameter)
        Me.Panel6.Name = "Panel6"
        Flow.Controls.Add(Me.Panel6)
        Me.Panel7.Name = "Panel7"
        Flow.Controls.Add(Me.Panel7)
        Me.Panel8.Name = "Panel8"
        Flow.Controls.Add(Me.Panel8)
        Me.Panel10.Name = "Panel10"
        Flow.Controls.Add(Me.Panel10)
        Me.Label3.Name = "Label3"
        Flow.Controls.Add(Me.Label3)
        Me.Label5.Name = "Label5"
        Flow.Controls.Add(Me.Label5)
        Me.tvw_XTSParameters.Name = "tvw_XTSParameters"
        Flow.Controls.Add(Me.tvw_XTSParameters)
        Me.lbl_XTSTimes.Name = "lbl_XTSTimes"
        Flow.Controls.Add(Me.lbl_XTSTimes)
        Me.tl_XTSTimes.Name = "tl_XTSTimes"
        Flow.Controls.Add(Me.tl_XTSTimes)
        Me.lbl_Stacked.Name = "lbl_Stacked"
        Flow.Controls.Add(Me.lbl_Stacked)
        Me.Panel9.Name = "Panel9"
        Flow.Controls.Add(Me.Panel9)
        Me.AftTableLayout4.Name = "AftTableLayout4"
        Flow.Controls.Add(Me.AftTableLayout4)
        Me.cmb_PFAPressureUnits.Name = "cmb_PFAPressureUnits"
        Flow.Controls.Add(Me.cmb_PFAPressureUnits)
        Me.lbl_PFAPipeStationSelect.Name = "lbl_PFAPipeStationSelect"
        Flow.Controls.Add(Me.lbl_PFAPipeStationSelect)
        Me.pnl_PFAPipeStationSelected.Name = "pnl_PFAPipeStationSelected"
        Flow.Controls.Add(Me.pnl_PFAPipeStationSelected)
        Me.lbl_PFAPipeStationSelectedStationHeader.Name = "lbl_PFAPipeStationSelectedStationHeader"
        Flow.Controls.Add(Me.lbl_PFAPipeStationSelectedStationHeader)
        Me.lbl_PFAPipeStationSelectedPipeHeader.Name = "lbl_PFAPipeStationSelectedPipeHeader"
        Flow.Controls.Add(Me.lbl_PFAPipeStationSelectedPipeHeader)
        Me.chk_PvSShowCompositeEfficiencyCurve.Name = "chk_PvSShowCompositeEfficiencyCurve"
        Flow.Controls.Add(Me.chk_PvSShowCompositeEfficiencyCurve)
        Me.chk_PvSShowCompositePumpCurves.Name = "chk_PvSShowCompositePumpCurves"
        Flow.Controls.Add(Me.chk_PvSShowCompositePumpCurves)
        Me.btn_PvSCurveGenerationHelp.Name = "btn_PvSCurveGenerationHelp"
        Flow.Controls.Add(Me.btn_PvSCurveGenerationHelp)
        Me.chk_PvSShowIndividualPumpCurves.Name = "chk_PvSShowIndividualPumpCurves"
        Flow.Controls.Add(Me.chk_PvSShowIndividualPumpCurves)
        Me.opt_PvSFlowRangeAutomatic.Name = "opt_PvSFlowRangeAutomatic"
        Flow.Controls.Add(Me.opt_PvSFlowRangeAutomatic)
        Me.opt_PvSFlowRangeUser.Name = "opt_PvSFlowRangeUser"
        Flow.Controls.Add(Me.opt_PvSFlowRangeUser)
        Me.lbl_PvSFlowStartUnits.Name = "lbl_PvSFlowStartUnits"
        Flow.Controls.Add(Me.lbl_PvSFlowStartUnits)
        Me.pnl_PvSFlowRange.Name = "pnl_PvSFlowRange"
        Flow.Controls.Add(Me.pnl_PvSFlowRange)
        Me.chk_PvSValveStateChanges.Name = "chk_PvSValveStateChanges"
        Flow.Controls.Add(Me.chk_PvSValveStateChanges)
        Me.btn_PvSSelectAllControlValves.Name = "btn_PvSSelectAllControlValves"
        Flow.Controls.Add(Me.btn_PvSSelectAllControlValves)
        Me.btn_PvSSelectNoneControlValves.Name = "btn_PvSSelectNoneControlValves"
        Flow.Controls.Add(Me.btn_PvSSelectNoneControlValves)
        Me.cmb_PvSXUnits.Name = "cmb_PvSXUnits"
        Flow.Controls.Add(Me.cmb_PvSXUnits)
        Me.chklst_PvSMultiplePumps.Name = "chklst_PvSMultiplePumps"
        Flow.Controls.Add(Me.chklst_PvSMultiplePumps)
        Me.cmb_PvSDataPoints.Name = "cmb_PvSDataPoints"
        Flow.Controls.Add(Me.cmb_PvSDataPoints)
        Me.chklst_PvSControlValves.Name = "chklst_PvSControlValves"
        Flow.Controls.Add(Me.chklst_PvSControlValves)
        Me.btn_PvSSelectAllPumps.Name = "btn_PvSSelectAllPumps"
        Flow.Controls.Add(Me.btn_PvSSelectAllPumps)
        Me.btn_PvSSelectNonePumps.Name = "btn_PvSSelectNonePumps"
        Flow.Controls.Add(Me.btn_PvSSelectNonePumps)
        Me.lst_PvSSinglePumps.Name = "lst_PvSSinglePumps"
        Flow.Controls.Add(Me.lst_PvSSinglePumps)
        Me.lbl_PvSDataPoints.Name = "lbl_PvSDataPoints"
        Flow.Controls.Add(Me.lbl_PvSDataPoints)
        Me.cmb_TransientPipeYUnits.Name = "cmb_TransientPipeYUnits"
        Flow.Controls.Add(Me.cmb_TransientPipeYUnits)
        Me.cmb_TransientPipeXUnits.Name = "cmb_TransientPipeXUnits"
        Flow.Controls.Add(Me.cmb_TransientPipeXUnits)
        Me.lst_TransientPipeSections.Name = "lst_TransientPipeSections"
        Flow.Controls.Add(Me.lst_TransientPipeSections)
        Me.btn_TransientPipeSelectAddPipe.Name = "btn_TransientPipeSelectAddPipe"
        Flow.Controls.Add(Me.btn_TransientPipeSelectAddPipe)
        Me.btn_TransientPipeSelectRemovePipe.Name = "btn_TransientPipeSelectRemovePipe"
        Flow.Controls.Add(Me.btn_TransientPipeSelectRemovePipe)
        Me.btn_TransientPipeSelectClearPipes.Name = "btn_TransientPipeSelectClearPipes"
        Flow.Controls.Add(Me.btn_TransientPipeSelectClearPipes)
        Me.TVW_TransientPipeSelect.Name = "TVW_TransientPipeSelect"
        Flow.Controls.Add(Me.TVW_TransientPipeSelect)
        Me.lbl_TransientPipePipe.Name = "lbl_TransientPipePipe"
        Flow.Controls.Add(Me.lbl_TransientPipePipe)
        Me.lbl_TransientPipeSection.Name = "lbl_TransientPipeSection"
        Flow.Controls.Add(Me.lbl_TransientPipeSection)
        Me.lbl_TransientPipeSectionHeader.Name = "lbl_TransientPipeSectionHeader"
        Flow.Controls.Add(Me.lbl_TransientPipeSectionHeader)
        Me.opt_TransientPipeStartStoptimeAllTimes.Name = "opt_TransientPipeStartStoptimeAllTimes"
        Flow.Controls.Add(Me.opt_TransientPipeStartStoptimeAllTimes)
        Me.opt_TransientPipeStartStoptimeUserSpecified.Name = "opt_TransientPipeStartStoptimeUserSpecified"
        Flow.Controls.Add(Me.opt_TransientPipeStartStoptimeUserSpecified)
        Me.txt_TransientPipeStartTime.Name = "txt_TransientPipeStartTime"
        Flow.Controls.Add(Me.txt_TransientPipeStartTime)
        Me.txt_TransientPipeStoptime.Name = "txt_TransientPipeStoptime"
        Flow.Controls.Add(Me.txt_TransientPipeStoptime)
        Me.lbl_TransientPipeTimes.Name = "lbl_TransientPipeTimes"
        Flow.Controls.Add(Me.lbl_TransientPipeTimes)
        Me.pnl_TransientPipeTimeFrame.Name = "pnl_TransientPipeTimeFrame"
        Flow.Controls.Add(Me.pnl_TransientPipeTimeFrame)
        Me.lbl_TransientPipeParameterY2.Name = "lbl_TransientPipeParameterY2"
        Flow.Controls.Add(Me.lbl_TransientPipeParameterY2)
        Me.lbl_TransientPipeXUnits.Name = "lbl_TransientPipeXUnits"
        Flow.Controls.Add(Me.lbl_TransientPipeXUnits)
        Me.opt_TransientJunctionsTimeUserSpecified.Name = "opt_TransientJunctionsTimeUserSpecified"
        Flow.Controls.Add(Me.opt_TransientJunctionsTimeUserSpecified)
        Me.opt_TransientJunctionsTimeAllTimes.Name = "opt_TransientJunctionsTimeAllTimes"
        Flow.Controls.Add(Me.opt_TransientJunctionsTimeAllTimes)
        Me.txt_TransientJunctionsStoptime.Name = "txt_TransientJunctionsStoptime"
        Flow.Controls.Add(Me.txt_TransientJunctionsStoptime)
        Me.btn_ForcesComponentsDefault.Name = "btn_ForcesComponentsDefault"
        Flow.Controls.Add(Me.btn_ForcesComponentsDefault)
        Me.btn_ForcesComponentsIncludeFrictionHelp.Name = "btn_ForcesComponentsIncludeFrictionHelp"
        Flow.Controls.Add(Me.btn_ForcesComponentsIncludeFrictionHelp)
        Me.lst_ForceWarnings.Name = "lst_ForceWarnings"
        Flow.Controls.Add(Me.lst_ForceWarnings)
        Me.btn_ForcesWarningHelp.Name = "btn_ForcesWarningHelp"
        Flow.Controls.Add(Me.btn_ForcesWarningHelp)
        Me.GRD_ForcesGraphData.Name = "GRD_ForcesGraphData"
        Flow.Controls.Add(Me.GRD_ForcesGraphData)
        Me.lbl_ForcesXUnits.Name = "lbl_ForcesXUnits"
        Flow.Controls.Add(Me.lbl_ForcesXUnits)
        Me.lbl_ForcesYUnits.Name = "lbl_ForcesYUnits"
        Flow.Controls.Add(Me.lbl_ForcesYUnits)
        Me.mnuGenerateReset.Name = "mnuGenerateReset"
        Me.mnu_Generate.Items.Add(Me.mnuGenerateReset)
        Me.mnuGenerate.Name = "mnuGenerate"
        Me.mnu_Generate.Items.Add(Me.mnuGenerate)
        Me.btn_PFAPipeStationSelectAdd = New System.Windows.Forms.Button()
        Me.btn_PFAPipeStationSelectAdd.Name = "btn_PFAPipeStationSelectAdd"
        Flow.Controls.Add(Me.btn_PFAPipeStationSelectAdd)
        Me.btn_PFAPipeStationSelectAddAll = New System.Windows.Forms.Button()
        Me.btn_PFAPipeStationSelectAddAll.Name = "btn_PFAPipeStationSelectAddAll"
        Flow.Controls.Add(Me.btn_PFAPipeStationSelectAddAll)
        Me.btn_PFAPipeStationSelectRemove = New System.Windows.Forms.Button()
        Me.btn_PFAPipeStationSelectRemove.Name = "btn_PFAPipeStationSelectRemove"
        Flow.Controls.Add(Me.btn_PFAPipeStationSelectRemove)
        Me.btn_PFAPipeStationSelectRemoveAll = New System.Windows.Forms.Button()
        Me.btn_PFAPipeStationSelectRemoveAll.Name = "btn_PFAPipeStationSelectRemoveAll"
        Flow.Controls.Add(Me.btn_PFAPipeStationSelectRemoveAll)
        Me.chk_PVSShowAOR = New System.Windows.Forms.CheckBox()
        Me.chk_PVSShowAOR.Name = "chk_PVSShowAOR"
        Flow.Controls.Add(Me.chk_PVSShowAOR)
        Me.chk_PVSShowPOR = New System.Windows.Forms.CheckBox()
        Me.chk_PVSShowPOR.Name = "chk_PVSShowPOR"
        Flow.Controls.Add(Me.chk_PVSShowPOR)
        Me.chk_PVSShowPumpCurveAtFullSpeed = New System.Windows.Forms.CheckBox()
        Me.chk_PVSShowPumpCurveAtFullSpeed.Name = "chk_PVSShowPumpCurveAtFullSpeed"
        Flow.Controls.Add(Me.chk_PVSShowPumpCurveAtFullSpeed)
        Me.chk_PVSShowUnCorrectedCurves = New System.Windows.Forms.CheckBox()
        Me.chk_PVSShowUnCorrectedCurves.Name = "chk_PVSShowUnCorrectedCurves"
        Flow.Controls.Add(Me.chk_PVSShowUnCorrectedCurves)
        Me.chk_PVSSowPumpPipingLosses = New System.Windows.Forms.CheckBox()
        Me.chk_PVSSowPumpPipingLosses.Name = "chk_PVSSowPumpPipingLosses"
        Flow.Controls.Add(Me.chk_PVSSowPumpPipingLosses)
        Me.cmb_PFAFlowUnits = New AFTComboBox()
        Me.cmb_PFAFlowUnits.Name = "cmb_PFAFlowUnits"
        Flow.Controls.Add(Me.cmb_PFAFlowUnits)
        Me.lbl_PVSPORAOR = New System.Windows.Forms.Label()
        Me.lbl_PVSPORAOR.Name = "lbl_PVSPORAOR"
        Flow.Controls.Add(Me.lbl_PVSPORAOR)
        Me.lbl_PVSPumpPipingLosses = New System.Windows.Forms.Label()
        Me.lbl_PVSPumpPipingLosses.Name = "lbl_PVSPumpPipingLosses"
        Flow.Controls.Add(Me.lbl_PVSPumpPipingLosses)
        Me.lbl_PVSShowPumpCurveAtFullSpeed = New System.Windows.Forms.Label()
        Me.lbl_PVSShowPumpCurveAtFullSpeed.Name = "lbl_PVSShowPumpCurveAtFullSpeed"
        Flow.Controls.Add(Me.lbl_PVSShowPumpCurveAtFullSpeed)
        Me.lbl_PvSShowCompositePumpCurves = New System.Windows.Forms.Label()
        Me.lbl_PvSShowCompositePumpCurves.Name = "lbl_PvSShowCompositePumpCurves"
        Flow.Controls.Add(Me.lbl_PvSShowCompositePumpCurves)
        Me.lst_PFAPipeStationSelected = New AFTListBox()
        Me.lst_PFAPipeStationSelected.Name = "lst_PFAPipeStationSelected"
        Flow.Controls.Add(Me.lst_PFAPipeStationSelected)
        Me.pnl_PFAPipeStationSelectedList = New System.Windows.Forms.Panel()
        Me.pnl_PFAPipeStationSelectedList.Name = "pnl_PFAPipeStationSelectedList"
        Flow.Controls.Add(Me.pnl_PFAPipeStationSelectedList)
        Me.pnl_PVSCorrected = New System.Windows.Forms.Panel()
        Me.pnl_PVSCorrected.Name = "pnl_PVSCorrected"
        Flow.Controls.Add(Me.pnl_PVSCorrected)
        Me.pnl_PVSPORAOR = New System.Windows.Forms.Panel()
        Me.pnl_PVSPORAOR.Name = "pnl_PVSPORAOR"
        Flow.Controls.Add(Me.pnl_PVSPORAOR)
        Me.tvw_PFAPipeStationSelect = New System.Windows.Forms.TreeView()
        Me.tvw_PFAPipeStationSelect.Name = "tvw_PFAPipeStationSelect"
        Flow.Controls.Add(Me.tvw_PFAPipeStationSelect)
        Me.mnuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_Generate.Items.Add(Me.mnuSeparator)
        Me.mnuGenerateToCSVFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGenerateToCSVFile.Name = "mnuGenerateToCSVFile"
        Me.mnu_Generate.Items.Add(Me.mnuGenerateToCSVFile)
        Me.tab_Specs.Name = "tab_Specs"
        Me.tab_Specs.Dock = System.Windows.Forms.DockStyle.Fill
        ' The pages stand in the order of formusageEnum, which the page index selects.
        Me.tab_PvS.Name = "tab_PvS"
        Me.tab_PvS.Text = "Pump vs. System"
        Me.tab_Specs.TabPages.Add(Me.tab_PvS)
        Me.tab_SystemCurve.Name = "tab_SystemCurve"
        Me.tab_SystemCurve.Text = "System Curve"
        Me.tab_Specs.TabPages.Add(Me.tab_SystemCurve)
        Me.tab_TransientPipe.Name = "tab_TransientPipe"
        Me.tab_TransientPipe.Text = "Transient Pipe"
        Me.tab_Specs.TabPages.Add(Me.tab_TransientPipe)
        Me.tab_TransientJct.Name = "tab_TransientJct"
        Me.tab_TransientJct.Text = "Transient Junction"
        Me.tab_Specs.TabPages.Add(Me.tab_TransientJct)
        Me.tab_Profile.Name = "tab_Profile"
        Me.tab_Profile.Text = "Profile"
        Me.tab_Specs.TabPages.Add(Me.tab_Profile)
        Me.tab_Gradeline.Name = "tab_Gradeline"
        Me.tab_Gradeline.Text = "Gradeline"
        Me.tab_Specs.TabPages.Add(Me.tab_Gradeline)
        Me.tab_Solutions.Name = "tab_Solutions"
        Me.tab_Solutions.Text = "Solutions"
        Me.tab_Specs.TabPages.Add(Me.tab_Solutions)
        Me.tab_XTS.Name = "tab_XTS"
        Me.tab_XTS.Text = "XTS"
        Me.tab_Specs.TabPages.Add(Me.tab_XTS)
        Me.tab_SlurrySystem.Name = "tab_SlurrySystem"
        Me.tab_SlurrySystem.Text = "Slurry System"
        Me.tab_Specs.TabPages.Add(Me.tab_SlurrySystem)
        Me.tab_Forces.Name = "tab_Forces"
        Me.tab_Forces.Text = "Forces"
        Me.tab_Specs.TabPages.Add(Me.tab_Forces)
        Me.tab_PFA.Name = "tab_PFA"
        Me.tab_PFA.Text = "PFA"
        Me.tab_Specs.TabPages.Add(Me.tab_PFA)
        ' The pump vs. system, system curve, profile, gradeline and solutions pages: each page's panel holds a table of captions and editors
        ' and is as tall as the table, so ResizeMe fits the tab to it. The bottom strip holds
        ' Generate; the directions fill the form while there is no output.
        Me.lbl_ProfilePathType.Text = "Path Type:"
        Me.lbl_ProfilePipes.Text = "Pipes:"
        Me.lbl_ProfileXUnits.Text = "Length Units:"
        Me.lbl_ProfileMaxMin.Text = "Max/Min:"
        Me.lbl_ProfileAnimate.Text = "Animate:"
        Me.lbl_ProfileAnimationTimeUnits.Text = "Time Units:"
        LayOutOptions(Me.pnl_ProfileAnimate, Me.Opt_ProfileAnimateSolver, "Solver", Me.Opt_ProfileAnimateOutput, "Output", Me.opt_ProfileAnimateNone, "None")
        LayOutList(Me.pnl_ProfilePipes, Me.chklst_ProfilePipes, Me.GRD_ProfilePipes, Me.pnl_ProfilePipeListCommands, Me.btn_ProfilePipesSelectList_All, Me.btn_ProfilePipesSelectList_None, Me.btn_ProfilePipesSelectList_Invert, Me.btn_ProfilePipesSelectList_Workspace, Me.btn_ProfilePipesSelectList_Special)
        LayOutPage(Me.tab_Profile, Me.pnl_Profile, Me.tl_Profile, {Me.lbl_ProfilePathType, Me.cmb_ProfilePathType}, {Me.lbl_ProfilePipes, Me.pnl_ProfilePipes}, {Me.tvw_ProfileParameters}, {Me.lbl_ProfileXUnits, Me.cmb_ProfileXUnits}, {Me.lbl_ProfileMaxMin, Me.cmb_ProfileMaxMin}, {Me.lbl_ProfileAnimate, Me.pnl_ProfileAnimate}, {Me.lbl_ProfileAnimationTimeUnits, Me.cmb_ProfileAnimationTimeUnits})
        Me.lbl_GradelinePathType.Text = "Path Type:"
        Me.lbl_GradelineParametersDDLeft.Text = "Parameters:"
        Me.lbl_GradelineSteadyState.Text = "Steady State:"
        Me.lbl_GradelineMaxMin.Text = "Max/Min:"
        Me.lbl_GradelineDesignAlert.Text = "Design Alerts:"
        Me.lbl_GradelineAnimate.Text = "Animate:"
        Me.lbl_GradelineAnimationTimeUnits.Text = "Time Units:"
        Me.lbl_GradelineXUnits.Text = "Length Units:"
        Me.lbl_GradelineYUnits.Text = "Gradeline Units:"
        LayOutOptions(Me.pnl_GradelineMaxMin, Me.chk_GradelineMax, "Maximum", Me.chk_GradelineMin, "Minimum")
        LayOutOptions(Me.pnl_GradelineAnimate, Me.OPT_GradelineAnimateSolver, "Solver", Me.OPT_GradelineAnimateOutput, "Output", Me.OPT_GradelineAnimateNone, "None")
        LayOutList(Me.pnl_GradelinePipes, Me.chklst_GradelinePipes, Me.GRD_GradelinePipes, Me.pnl_GradelinePipesCommands, Me.btn_GradelineSelectList_All, Me.btn_GradelineSelectList_None, Me.btn_GradelineSelectList_Invert, Me.btn_GradelineSelectList_Workspace, Me.btn_GradelineSelectList_Special)
        Me.chklst_GradelineParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_GradelineParameters.Height = 56
        Me.pnl_GradelineParameters.Controls.Add(Me.chklst_GradelineParameters)
        LayOutPage(Me.tab_Gradeline, Me.pnl_Gradeline, Me.tl_Gradeline, {Me.lbl_GradelinePathType, Me.cmb_GradelinePathType}, {New Label With {.Text = "Pipes:"}, Me.pnl_GradelinePipes}, {Me.lbl_GradelineParametersDDLeft, Me.pnl_GradelineParameters}, {Me.lbl_GradelineSteadyState, Me.chk_GradelineSteadyState}, {Me.lbl_GradelineMaxMin, Me.pnl_GradelineMaxMin}, {Me.lbl_GradelineDesignAlert, Me.chk_GradelineDesignAlerts}, {Me.lbl_GradelineAnimate, Me.pnl_GradelineAnimate}, {Me.lbl_GradelineAnimationTimeUnits, Me.cmb_GradelineAnimationTimeUnits}, {Me.lbl_GradelineXUnits, Me.cmb_GradelineXUnits}, {Me.lbl_GradelineYUnits, Me.cmb_GradelineYUnits})
        Me.lbl_SolutionsPipesOrJunctions.Text = "Graph:"
        Me.lbl_SolutionsComponents.Text = "Pipes:"
        Me.lbl_SolutionsParameterFilter.Text = "List:"
        Me.lbl_SolutionsParameters.Text = "Parameters:"
        Me.lbl_SolutionsXUnits.Text = "X Units:"
        Me.lbl_SolutionsYUnits.Text = "Units:"
        LayOutList(Me.pnl_SolutionsPipes, Me.chklst_SolutionsComponents, Me.grd_SolutionsComponents, Me.pnl_SolutionsComponentsCommands, Me.btn_SolutionsComponentsSelectListSelected_All, Me.btn_SolutionsComponentsSelectListSelected_None, Me.btn_SolutionsComponentsSelectListSelected_Invert, Me.btn_SolutionsComponentsSelectListSelected_Workspace, Me.btn_SolutionsComponentsSelectListSelected_Special)
        Me.chklst_SolutionsParameters.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_SolutionsParameter.Height = 110
        Me.pnl_SolutionsParameter.Controls.Add(Me.chklst_SolutionsParameters)
        LayOutPage(Me.tab_Solutions, Me.pnl_Solutions, Me.tl_Solutions, {Me.lbl_SolutionsPipesOrJunctions, Me.cmb_SolutionsComponentsFilter}, {Me.lbl_SolutionsComponents, Me.pnl_SolutionsPipes}, {Me.lbl_SolutionsParameterFilter, Me.cmb_SolutionsParameter}, {Me.lbl_SolutionsParameters, Me.pnl_SolutionsParameter}, {Me.lbl_SolutionsXUnits, Me.cmb_SolutionsXUnits}, {Me.lbl_SolutionsYUnits, Me.cmb_SolutionsYUnits})
        Me.lbl_SystemJunctions.Text = "Junction:"
        Me.lbl_SystemFlowType.Text = "Flow Rate:"
        Me.lbl_SystemPressureType.Text = "Pressure:"
        Me.lbl_SystemFlowRate.Text = "Flow Range:"
        Me.lbl_SystemDataPoints.Text = "Data Points:"
        Me.lbl_SystemSearchMethod.Text = "Search Method:"
        Me.lbl_SystemValveStateChanges.Text = "Valve Changes:"
        Me.cmb_SystemFlowType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_SystemPressureType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_SystemSearchMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Dim FlowUnits As New Panel With {.Height = 22}
        Dim PressureUnits As New Panel With {.Height = 22}
        FlowUnits.Controls.AddRange(New Control() {Me.cmb_SystemXUnits, Me.cmb_SystemFlowType})
        PressureUnits.Controls.AddRange(New Control() {Me.cmb_SystemYUnits, Me.cmb_SystemPressureType})
        For Each c As Control In New Control() {Me.cmb_SystemFlowType, Me.cmb_SystemPressureType}
            c.Dock = System.Windows.Forms.DockStyle.Left
            c.Width = 100
        Next
        Me.cmb_SystemXUnits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_SystemYUnits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_SystemFlowRate.Controls.AddRange(New Control() {Me.txt_SystemFlowStart, Me.txt_SystemFlowEnd, Me.LBL_SystemFlowUnits})
        Me.txt_SystemFlowStart.SetBounds(0, 0, 80, 20)
        Me.txt_SystemFlowEnd.SetBounds(86, 0, 80, 20)
        Me.LBL_SystemFlowUnits.SetBounds(172, 3, 100, 17)
        Me.pnl_SystemFlowRate.Height = 22
        LayOutPage(Me.tab_SystemCurve, Me.pnl_SystemCurve, Me.tl_System, {Me.lbl_SystemJunctions, Me.cmb_SystemJunctions}, {Me.lbl_SystemFlowType, FlowUnits}, {Me.lbl_SystemPressureType, PressureUnits}, {Me.lbl_SystemFlowRate, Me.pnl_SystemFlowRate}, {Me.lbl_SystemDataPoints, Me.cmb_SystemDataPoints}, {Me.lbl_SystemSearchMethod, Me.cmb_SystemSearchMethod}, {Me.lbl_SystemValveStateChanges, Me.chk_SystemValveStateChanges})
        Me.lbl_PVSCurveType.Text = "Curve Type:"
        Me.lbl_PvSPumps.Text = "Pumps:"
        Me.lbl_PvSGenerationMethod.Text = "Method:"
        Me.lbl_PvSFlowType.Text = "Flow Rate:"
        Me.lbl_PvSPressureType.Text = "Pressure:"
        Me.lbl_PvSFlowRange.Text = "Flow Range:"
        Me.lbl_PvSFlowRateUser.Text = "From/To:"
        Me.lbl_PvSDataPoints.Text = "Data Points:"
        Me.lbl_PvSControlValves.Text = "Control Valves:"
        Me.lbl_PvSValveStateChanges.Text = "Valve Changes:"
        Me.lbl_PvSShowIndividualPumpCurves.Text = "Each Pump:"
        Me.lbl_PvSShowCompositePumpCurves.Text = "Composite:"
        Me.lbl_PvSShowCompositeEfficiencyCurve.Text = "Efficiency:"
        For Each c As ComboBox In New ComboBox() {Me.cmb_PvSCurveType, Me.cmb_PvSGenerationMethod, Me.cmb_PVSFlowType, Me.cmb_PvSPressureType, Me.cmb_PvSXUnits, Me.cmb_PvSYUnits}
            c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Next
        Me.pnl_PvSXUnits.Height = 22
        Me.pnl_PvSYUnits.Height = 22
        Me.pnl_PvSXUnits.Controls.AddRange(New Control() {Me.cmb_PvSXUnits, Me.cmb_PVSFlowType})
        Me.pnl_PvSYUnits.Controls.AddRange(New Control() {Me.cmb_PvSYUnits, Me.cmb_PvSPressureType})
        For Each c As Control In New Control() {Me.cmb_PVSFlowType, Me.cmb_PvSPressureType}
            c.Dock = System.Windows.Forms.DockStyle.Left
            c.Width = 100
        Next
        Me.cmb_PvSXUnits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmb_PvSYUnits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tl_PvSFlowRateUser.ColumnCount = 3
        Me.tl_PvSFlowRateUser.Controls.AddRange(New Control() {Me.txt_PvSFlowStart, Me.txt_PvSFlowEnd, Me.lbl_PvSFlowStartUnits})
        Me.tl_PvSFlowRateUser.Height = 26
        Me.pnl_PvSControlValvesDDLeft.Controls.Add(Me.lbl_PvSControlValves)
        LayOutOptions(Me.pnl_PvSFlowRange, Me.opt_PvSFlowRangeAutomatic, "Automatic", Me.opt_PvSFlowRangeUser, "User")
        LayOutList(Me.pnl_PvSPumpsDDRight, Me.lst_PvSSinglePumps, Me.chklst_PvSMultiplePumps, Me.pnl_PVSPumpsListCommands, Me.btn_PvSSelectAllPumps, Me.btn_PvSSelectNonePumps)
        LayOutList(Me.pnl_PVSControlValves, Me.chklst_PvSControlValves, Me.chklst_PvSControlValves, Me.pnl_PVSControlValvesListCommands, Me.btn_PvSSelectAllControlValves, Me.btn_PvSSelectNoneControlValves)
        LayOutPage(Me.tab_PvS, Me.pnl_PVS, Me.tl_PvS, {Me.lbl_PVSCurveType, Me.cmb_PvSCurveType}, {Me.lbl_PvSPumps, Me.pnl_PvSPumpsDDRight}, {Me.lbl_PvSGenerationMethod, Me.cmb_PvSGenerationMethod}, {Me.lbl_PvSFlowType, Me.pnl_PvSXUnits}, {Me.lbl_PvSPressureType, Me.pnl_PvSYUnits}, {Me.lbl_PvSFlowRange, Me.pnl_PvSFlowRange}, {Me.lbl_PvSFlowRateUser, Me.tl_PvSFlowRateUser}, {Me.lbl_PvSDataPoints, Me.cmb_PvSDataPoints}, {Me.pnl_PvSControlValvesDDLeft, Me.pnl_PVSControlValves}, {Me.lbl_PvSValveStateChanges, Me.chk_PvSValveStateChanges}, {Me.lbl_PvSShowIndividualPumpCurves, Me.chk_PvSShowIndividualPumpCurves}, {Me.lbl_PvSShowCompositePumpCurves, Me.chk_PvSShowCompositePumpCurves}, {Me.lbl_PvSShowCompositeEfficiencyCurve, Me.chk_PvSShowCompositeEfficiencyCurve})
        Me.btn_Apply.Text = "Generate"
        Me.btn_Apply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Apply.Controls.Add(Me.btn_Apply)
        Me.lbl_Error.ForeColor = System.Drawing.Color.Red
        Me.pnlBottom.Padding = New System.Windows.Forms.Padding(0, 40, 0, 0)
        Me.pnlBottom.Controls.AddRange(New Control() {Me.pnl_Apply, Me.lbl_Error})
        Me.pnl_Apply.SetBounds(0, 8, 100, 27)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Height = 42
        Me.lbl_Directions.Text = "Run the model to graph its results."
        Me.lbl_Directions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.lbl_Directions)
        Me.tab_TransientJct.Controls.Add(Flow)
        Me.Controls.Add(Me.tab_Specs)
        CType(Me.tab_Specs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Name = "GraphDataForm"
        Me.Text = "Graph Data"
        Me.ResumeLayout(False)
    End Sub

    ' A page's panel, as tall as its table: one row a caption and its editor, or one control
    ' across both columns.
    Private Sub LayOutPage(ByVal Page As ScrollableControl, ByVal Pnl As Panel, ByVal Tl As TableLayoutPanel, ByVal ParamArray Rows As Control()())
        Tl.ColumnCount = 2
        Tl.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 90.0!))
        Tl.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Tl.Dock = DockStyle.Top
        Tl.AutoSize = True
        Tl.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Tl.RowCount = Rows.Length
        For r As Integer = 0 To Rows.Length - 1
            Tl.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            For c As Integer = 0 To Rows(r).Length - 1
                If TypeOf Rows(r)(c) Is Label Then
                    Rows(r)(c).AutoSize = True
                    Rows(r)(c).Anchor = AnchorStyles.Top Or AnchorStyles.Left
                Else
                    Rows(r)(c).Dock = DockStyle.Fill
                End If
                Tl.Controls.Add(Rows(r)(c), c, r)
            Next
            If Rows(r).Length = 1 Then Tl.SetColumnSpan(Rows(r)(0), 2)
        Next
        Pnl.Dock = DockStyle.Top
        Pnl.AutoSize = True
        Pnl.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Pnl.Controls.Add(Tl)
        Page.Controls.Add(Pnl)
        Page.AutoScroll = True
    End Sub

    ' A pipe list (or its group grid) over its All, None, Invert, Workspace and Special buttons;
    ' a list with no grid stands in both places.
    Private Sub LayOutList(ByVal Pnl As Panel, ByVal List As Control, ByVal Grid As Control, ByVal Commands As Panel, ByVal ParamArray Buttons As Button())
        For i As Integer = 0 To Buttons.Length - 1
            Commands.Controls.Add(Buttons(i))
            Buttons(i).Text = Choose(i + 1, "All", "None", "Invert", "Workspace", "Special")
            Buttons(i).SetBounds(i * 60, 2, 58, 24)
        Next
        Commands.Dock = DockStyle.Bottom
        Commands.Height = 28
        List.Dock = DockStyle.Fill
        Grid.Dock = DockStyle.Fill
        Pnl.Height = 110
        Pnl.Controls.AddRange(New Control() {List, Grid, Commands}.Distinct().ToArray())
    End Sub

    ' Options side by side in their panel, each with its text.
    Private Sub LayOutOptions(ByVal Pnl As Panel, ByVal ParamArray Options As Object())
        For i As Integer = 0 To Options.Length - 1 Step 2
            Pnl.Controls.Add(Options(i))
            Options(i).Text = Options(i + 1)
            Options(i).SetBounds(i * 38, 0, 74, 24)
        Next
        Pnl.Height = 24
    End Sub

End Class
