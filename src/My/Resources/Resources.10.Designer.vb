Option Compare Text
Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Help_Contents() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Help_Contents", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Help_OptAssistant() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Help_OptAssistant", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_LinkSelectedPipesO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_LinkSelectedPipesO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_NudgeDownNudge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_NudgeDownNudge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_NudgeLeftNudge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_NudgeLeftNudge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_NudgeRightNudge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_NudgeRightNudge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_NudgeUpNudge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_NudgeUpNudge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Optimization_ColorLinks() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Optimization_ColorLinks", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Optimization_ControlValveParameters() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Optimization_ControlValveParameters", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Optimization_GeneralJunctionParameters() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Optimization_GeneralJunctionParameters", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Optimization_Linking() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Optimization_Linking", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Optimization_PipeParameters() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Optimization_PipeParameters", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Optimization_PumpParameters() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Optimization_PumpParameters", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Optimization_Summary() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Optimization_Summary", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_OptimizationAssistantO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_OptimizationAssistantO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_OptimizationSummaryO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_OptimizationSummaryO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Options_GraphFormat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Options_GraphFormat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Options_ParameterandUnitPreferences() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Options_ParameterandUnitPreferences", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Options_WorkspacePreferences() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Options_WorkspacePreferences", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Output_GenerateOptimizedScenario() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Output_GenerateOptimizedScenario", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Output_SuggestPump() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Output_SuggestPump", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_P_AddRemoveSegment() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_P_AddRemoveSegment", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_P_Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_P_Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_P_Duplicate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_P_Duplicate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_P_ScenarioManager() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_P_ScenarioManager", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_P_SelectSpecial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_P_SelectSpecial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_SelectLinkedPipesO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_SelectLinkedPipesO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_tabH() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_tabH", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_tabReset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_tabReset", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_VIEW_BOOKMARK_DELETE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_VIEW_BOOKMARK_DELETE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_VIEW_BOOKMARK_NEXT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_VIEW_BOOKMARK_NEXT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_VIEW_BOOKMARK_PREVIOUS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_VIEW_BOOKMARK_PREVIOUS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_VIEW_BOOKMARK_SET() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_VIEW_BOOKMARK_SET", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_View_CostAppManager() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_View_CostAppManager", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_View_CostSummary() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_View_CostSummary", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_View_GenerateDisconnectScenario() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_View_GenerateDisconnectScenario", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_View_PrintFormatOutput() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_View_PrintFormatOutput", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_VR_ZoomIn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_VR_ZoomIn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Window_GraphResults() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Window_GraphResults", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Window_ModelData() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Window_ModelData", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Window_Output() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Window_Output", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Window_VisualReport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Window_VisualReport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Window_Workspace() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Window_Workspace", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Workspace_AddRemoveSegment() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Workspace_AddRemoveSegment", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Workspace_SelectFlowPath() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Workspace_SelectFlowPath", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Workspace_ZoomIn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Workspace_ZoomIn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Workspace_ZoomOut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Workspace_ZoomOut", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ZOOM100() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ZOOM100", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ZOOM100alt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ZOOM100alt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tbTabReset() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tbTabReset", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tbTabV() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tbTabV", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tbTabV2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tbTabV2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_Common_1004_save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_Common_1004_save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_MenuEdit_1103_miCopy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_MenuEdit_1103_miCopy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_MenuEdit_1104_miPaste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_MenuEdit_1104_miPaste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_MenuEdit_1105_Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_MenuEdit_1105_Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_MenuEdit_1116_clear() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_MenuEdit_1116_clear", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_MenuFile_1001_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_MenuFile_1001_new", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_PopupBand_1105_Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_PopupBand_1105_Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_SMArr_Segments_1671_PipeSegmentRemoveAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_SMArr_Segments_1671_PipeSegmentRemoveAll", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tl_Workspace_1105_Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tl_Workspace_1105_Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property toolboxAnnotation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolboxAnnotation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property toolboxDrawpipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolboxDrawpipe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property toolboxSelect() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolboxSelect", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property toolboxZoom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toolboxZoom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property transient() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("transient", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations00() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations00", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations06() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations06", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations07() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations07", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_PressureIllustrations08() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_PressureIllustrations08", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_ValveType_Exit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_ValveType_Exit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_ValveType_InlineExit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_ValveType_InlineExit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ValveRelief_Impulse_ValveType_Internal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValveRelief_Impulse_ValveType_Internal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WeirJctWeirTypes00() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WeirJctWeirTypes00", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WeirJctWeirTypes01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WeirJctWeirTypes01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property WeirJctWeirTypes02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WeirJctWeirTypes02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x10010() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x10010", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x10020() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x10020", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x10030() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x10030", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x10040() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x10040", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property x10050() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("x10050", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
