Option Compare Text

Namespace My.Resources

    Partial Friend Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_DetailView_WithConnectorPipe_Highlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_DetailView_WithConnectorPipe_Highlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_InitialLiquidHeight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_InitialLiquidHeight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_InitialLiquidHeight_Diagram_KnownPossible() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_InitialLiquidHeight_Diagram_KnownPossible", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_InitialLiquidHeight_Diagram_KnownZero() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_InitialLiquidHeight_Diagram_KnownZero", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_InitialLiquidHeight_Diagram_Unknwon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_InitialLiquidHeight_Diagram_Unknwon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_LeaderLine_SurfacePressure() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_LeaderLine_SurfacePressure", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_LowerHalf_ConnectorPipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_LowerHalf_ConnectorPipe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_LowerHalf_NoConnectorPipe() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_LowerHalf_NoConnectorPipe", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_NoConnector_Mask_ConstantArea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_NoConnector_Mask_ConstantArea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_NoConnector_Mask_VariableArea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_NoConnector_Mask_VariableArea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_Orifice() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_Orifice", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_Orifice_Highlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_Orifice_Highlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_UpperHalf_ConstantArea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_UpperHalf_ConstantArea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_UpperHalf_ConstantArea_DippingTube() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_UpperHalf_ConstantArea_DippingTube", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_UpperHalf_ConstantArea_DippingTube_Highlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_UpperHalf_ConstantArea_DippingTube_Highlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_UpperHalf_VariableArea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_UpperHalf_VariableArea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_UpperHalf_VariableArea_DippingTube() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_UpperHalf_VariableArea_DippingTube", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property SurgeTank_UpperHalf_VariableArea_DippingTube_Highlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SurgeTank_UpperHalf_VariableArea_DippingTube_Highlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property swing_check_valve() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("swing_check_valve", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Constraint() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Constraint", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Constraints() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Constraints", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Cost() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Cost", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_CostConstraints() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_CostConstraints", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_DesignAlert() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_DesignAlert", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Fitting() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Fitting", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Heat() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Heat", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Notes() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Notes", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Optimize() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Optimize", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_OptimizeConstraints() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_OptimizeConstraints", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Optional() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Optional", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_Transient() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_Transient", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property TabIcon_VariableSpeed() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TabIcon_VariableSpeed", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tabs1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tabs1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tabs2h() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tabs2h", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tabs2v() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tabs2v", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tabs4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tabs4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tb_CollapseTree() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tb_CollapseTree", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tb_ExpandAllTree() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tb_ExpandAllTree", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tb_ExpandTree() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tb_ExpandTree", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Analysis_CostSettings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Analysis_CostSettings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Analysis_OutputControl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Analysis_OutputControl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Analysis_SolutionControl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Analysis_SolutionControl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Analysis_SystemProperties() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Analysis_SystemProperties", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Analysis_TransientControl() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Analysis_TransientControl", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_BOTH_Bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_BOTH_Bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_BOTH_Center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_BOTH_Center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_BOTH_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_BOTH_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_BOTH_Middle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_BOTH_Middle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_BOTH_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_BOTH_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_BOTH_Top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_BOTH_Top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_JUNCTIONS_Bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_JUNCTIONS_Bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_JUNCTIONS_Center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_JUNCTIONS_Center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_JUNCTIONS_Left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_JUNCTIONS_Left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_JUNCTIONS_Middle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_JUNCTIONS_Middle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_JUNCTIONS_Right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_JUNCTIONS_Right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_JUNCTIONS_Top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_JUNCTIONS_Top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_PIPES_Bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_PIPES_Bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_PIPES_Center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_PIPES_Center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_PIPES_Left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_PIPES_Left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_PIPES_Middle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_PIPES_Middle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_PIPES_Right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_PIPES_Right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_ALIGN_PIPES_Top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_ALIGN_PIPES_Top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Arrange_Isometric() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Arrange_Isometric", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Arrange_lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Arrange_lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_NUDGE_DOWN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_NUDGE_DOWN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_NUDGE_LEFT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_NUDGE_LEFT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_NUDGE_RIGHT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_NUDGE_RIGHT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_NUDGE_UP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_NUDGE_UP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Arrange_Orthogonal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Arrange_Orthogonal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_SEGMENTPIPE_ADD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_SEGMENTPIPE_ADD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_SEGMENTPIPE_ADDREMOVE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_SEGMENTPIPE_ADDREMOVE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_SEGMENTPIPE_MANAGER() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_SEGMENTPIPE_MANAGER", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_TB_ARRANGE_SEGMENTPIPE_REMOVE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_TB_ARRANGE_SEGMENTPIPE_REMOVE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_ColorLinkedPipesO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_ColorLinkedPipesO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Database_EnergyCost() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Database_EnergyCost", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Database_SuggestPump() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Database_SuggestPump", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Edit_SelectLinkedPipes() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Edit_SelectLinkedPipes", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_Edit_SelectSpecial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_Edit_SelectSpecial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_File_PrintPreViewSpecial() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_File_PrintPreViewSpecial", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_File_printsetup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_File_printsetup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ti_tb_GR_GraphFormatting() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ti_tb_GR_GraphFormatting", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
