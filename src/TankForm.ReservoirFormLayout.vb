' Rearranges the reservoir part of the tank form to match three option-button choices: the
' reservoir volume model, the basis for the liquid level, and whether pipes are located by depth
' or by elevation. The three choices are joined into one key string. A Select Case on that key
' picks the diagram images, moves and captions controls through SetControlAppearanceProperties,
' and shows or hides the tank-geometry inputs. After that, the pipe count of the junction at
' CurrentJctIndex in JctObj decides how the pipe depth box, its units combos and the pipe buttons
' behave. Because Option Compare Text is on, the key is matched against the Case strings without
' regard to letter case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class TankForm
    Inherits System.Windows.Forms.Form
    Implements JUNCTION.iCommonJunctionForm
    Implements JUNCTION.iCommonJunctionTransientform


    '''''****************************************************************************************************
    '''''****************************************************************************************************
    '''''****************************************************************************************************
    '''''Reservoir stuff
    '''''****************************************************************************************************
    '''''****************************************************************************************************
    '''''****************************************************************************************************
    Private Sub UpdateReservoirFormLayout()
        'Changes the appearance of the form depending on which
        '   Tank Model is currently selected

        Dim TestControl As System.Windows.Forms.Control
        ' PipeDepthLabel always gets one of its two values, because its assignment uses If/Else.
        Dim PipeDepthLabel As String
        ' If neither liquid-surface option is checked, PressureBasis stays Nothing. The & operator
        ' treats Nothing as an empty string, so that segment simply drops out of the key.
        Dim PressureBasis As String
        Dim VolumeBasis As String
        Dim FormLayout As String

        ' Exiting here leaves every control as the designer or the previous call left it. The
        ' pipe-count checks at the end, which index JctObj with CurrentJctIndex, are also skipped.
        If CurrentJctIndex = 0 Then 'form must be new; do not set layout
            Exit Sub
        End If

        ' These are three separate Ifs rather than ElseIf, so if more than one were checked the
        ' last one would win. If none is checked, VolumeBasis stays Nothing and the key can only
        ' reach Case Else.
        If OPT_ReservoirModel_FiniteClosed.Checked = True Then
            VolumeBasis = "FiniteClosed_"
        End If
        If OPT_ReservoirModel_FiniteOpen.Checked = True Then
            VolumeBasis = "FiniteOpen_"
        End If
        If OPT_ReservoirModel_InfiniteReservoir.Checked = True Then
            VolumeBasis = "InfiniteTank_"
        End If

        ' Only two liquid-level bases exist. The infinite-reservoir and fallback layouts below
        ' force the Absolute option on, so after one of them runs this segment becomes
        ' LiquidLevelFromDatum_.
        If OPT_LiquidSurfaceType_Absolute.Checked = True Then
            PressureBasis = "LiquidLevelFromDatum_"
        End If
        If OPT_LiquidSurfaceType_HeightFromBottom.Checked = True Then
            PressureBasis = "LiquidLevelFromTankBottom_"
        End If

        ' Any state other than Elevation being checked, including no selection at all, yields the
        ' PipeDepth segment.
        If OPT_DepthType_Elevation.Checked = True Then
            PipeDepthLabel = "PipeElevation"
        Else
            PipeDepthLabel = "PipeDepth"
        End If

        ' For example, FiniteClosed, HeightFromBottom and Elevation give
        ' "FiniteClosed_LiquidLevelFromTankBottom_PipeElevation". With FiniteOpen and nothing
        ' chosen for the level basis, the key is "FiniteOpen_PipeDepth", which matches no named
        ' case.
        FormLayout = VolumeBasis & PressureBasis & PipeDepthLabel

        ' Each of the eight finite combinations has its own case. The infinite model ignores the
        ' level basis, so its two bases share a case. Case Else catches any key built with a
        ' missing segment.
        Select Case FormLayout
            ' In the finite-closed layouts, FRM_Polytropic gets the caption "Tank Gas
            ' Thermodynamics" and all its controls are shown. The four closed cases differ only in
            ' the diagram image and in the Depth or Elevation wording on the pipe controls.
            Case "FiniteClosed_LiquidLevelFromDatum_PipeDepth"
                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromDatum_PipeDepth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, -1, "Tank Gas Thermodynamics")
                ' For Each over FRM_Polytropic.Controls visits only its direct children. These are
                ' hidden again in every open, infinite and fallback layout, so each closed case
                ' must show them again.
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = True
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                ' The captions of CHK_SamePipeElev and LBL_PipeDepthUnits follow the
                ' PipeDepthLabel segment, reading "Depth" here and "Elevation" in the
                ' PipeElevation cases.
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Depth Units:")
                ' The tank height, bottom, area and liquid-surface controls are set visible
                ' explicitly because the infinite and fallback layouts hide them. Switching from
                ' an infinite model back to a finite one depends on these lines.
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                ' LBL_ReferenceElev sits at 476 in every finite layout and at 570 in the infinite
                ' and fallback layouts.
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")
            ' Same as the closed datum/depth case, except for the elevation diagram and the
            ' Elevation captions.
            Case "FiniteClosed_LiquidLevelFromDatum_PipeElevation"
                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromDatum_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, -1, "Tank Gas Thermodynamics")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = True
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Elevation Units:")
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")

            ' Finite-closed with the level measured from the tank bottom. Only the diagram image
            ' differs from the datum/depth case.
            Case "FiniteClosed_LiquidLevelFromTankBottom_PipeDepth"
                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromTankBottom_PipeDepth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, -1, "Tank Gas Thermodynamics")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = True
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Depth Units:")
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")
            Case "FiniteClosed_LiquidLevelFromTankBottom_PipeElevation"
                IMG_ReservoirDiagram.Image = My.Resources.FiniteClosed_LiquidLevelFromTankBottom_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteClosed_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 360, 5, 358, 125, -1, "Tank Gas Thermodynamics")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = True
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 177, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 249, 22, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Elevation Units:")
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")
            ' The finite-open layouts reuse FRM_Polytropic with the caption "Liquid Surface
            ' Pressure" and hide all its children. The surface pressure box and units combo are
            ' then placed at 9 and 81 with -1, instead of at 177 and 249 with 1 as in the closed
            ' layouts.
            Case "FiniteOpen_LiquidLevelFromDatum_PipeDepth"
                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromDatum_PipeDepth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, -1, "Liquid Surface Pressure")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = False
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Depth Units:")
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")

            ' Same as the open datum/depth case, except for the elevation diagram and the
            ' Elevation captions.
            Case "FiniteOpen_LiquidLevelFromDatum_PipeElevation"
                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromDatum_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, -1, "Liquid Surface Pressure")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = False
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Elevation Units:")
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")

            Case "FiniteOpen_LiquidLevelFromTankBottom_PipeDepth"
                ' The resource used here is named FiniteOpen_LiquidLevelFromTankBottom_Pipe_Depth,
                ' with an extra underscore compared with the key. Renaming either the case or the
                ' resource must keep the two matched by hand.
                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromTankBottom_Pipe_Depth
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, -1, "Liquid Surface Pressure")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = False
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Depth Units:")
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")

            ' Finite-open, tank-bottom basis, elevation wording. The tank-geometry controls stay
            ' visible as in every finite case.
            Case "FiniteOpen_LiquidLevelFromTankBottom_PipeElevation"
                IMG_ReservoirDiagram.Image = My.Resources.FiniteOpen_LiquidLevelFromTankBottom_PipeElevation
                IMG_VariableTankAreaDiagram.Image = My.Resources.FiniteOpen_VariableArea
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, -1, "Liquid Surface Pressure")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = False
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 247, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 219, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 272, 0, 0, 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Elevation Units:")
                FRM_TankHeight.Visible = True
                LBL_TankHeight.Visible = True
                LBL_TankBottom.Visible = True
                TXT_TankBottom.Visible = True
                CMB_TankBottomUnits.Visible = True
                FRM_TankArea.Visible = True
                OPT_LiquidSurfaceType_Absolute.Visible = True
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = True
                SetControlAppearanceProperties(LBL_ReferenceElev, 476, 370, 0, 0, 1, "No Text")

            ' The infinite depth layout always shows the LiquidLevelFromDatum diagram, whichever
            ' basis was in the key. IMG_VariableTankAreaDiagram is not assigned in this case.
            Case "InfiniteTank_LiquidLevelFromDatum_PipeDepth", "InfiniteTank_LiquidLevelFromTankBottom_PipeDepth"
                IMG_ReservoirDiagram.Image = My.Resources.InfiniteTank_LiquidLevelFromDatum_PipeDepth
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, -1, "Liquid Surface Pressure")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = False
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, 0, 0, -1, "No Text")
                ' The pipe frame, basis frame and same-depth check box sit at 211, 183 and 237
                ' here. They sit at 283, 255 and 309 in the infinite elevation case, and at 247,
                ' 219 and 272 in every finite case.
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 211, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 183, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 237, 0, 0, 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Depth Units:")
                ' An infinite reservoir needs no tank height, bottom or area, so all those inputs
                ' are hidden.
                FRM_TankHeight.Visible = False
                LBL_TankHeight.Visible = False
                LBL_TankBottom.Visible = False
                TXT_TankBottom.Visible = False
                CMB_TankBottomUnits.Visible = False
                FRM_TankArea.Visible = False
                ' The Absolute option is checked before both level options are hidden. The hidden
                ' state is therefore always the datum basis, so a later switch to a finite model
                ' first builds a LiquidLevelFromDatum_ key until the user picks another basis.
                OPT_LiquidSurfaceType_Absolute.Checked = True
                OPT_LiquidSurfaceType_Absolute.Visible = False
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = False
                SetControlAppearanceProperties(LBL_ReferenceElev, 570, 370, 0, 0, 1, "No Text")
                ' Only the two infinite cases change FRM_VariableTankDiagram. No case in this
                ' method sets it visible again, so the finite layouts leave it as they find it.
                FRM_VariableTankDiagram.Visible = False

            ' Infinite elevation layout: the elevation diagram, the lower pipe-control positions
            ' and the Elevation captions, with the same hiding and forcing as the depth case.
            Case "InfiniteTank_LiquidLevelFromDatum_PipeElevation", "InfiniteTank_LiquidLevelFromTankBottom_PipeElevation"
                IMG_ReservoirDiagram.Image = My.Resources.InfiniteTank_LiquidLevelFromDatum_PipeElevation
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, -1, "Liquid Surface Pressure")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = False
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 510, 283, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 255, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 530, 309, 0, 0, 1, "Same Elevation for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Elevation Units:")
                FRM_TankHeight.Visible = False
                LBL_TankHeight.Visible = False
                LBL_TankBottom.Visible = False
                TXT_TankBottom.Visible = False
                CMB_TankBottomUnits.Visible = False
                FRM_TankArea.Visible = False
                OPT_LiquidSurfaceType_Absolute.Checked = True
                OPT_LiquidSurfaceType_Absolute.Visible = False
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = False
                SetControlAppearanceProperties(LBL_ReferenceElev, 570, 370, 0, 0, 1, "No Text")
                FRM_VariableTankDiagram.Visible = False

            ' Reached only when a key segment is missing, for example
            ' "LiquidLevelFromDatum_PipeDepth" when no model option is checked. It uses the
            ' infinite depth diagram and always the Depth captions, even if Elevation is checked.
            ' It puts FRM_PipeDepth at 496,213 and the check box at 500,183, and leaves
            ' FRM_VariableTankDiagram untouched.
            Case Else
                IMG_ReservoirDiagram.Image = My.Resources.InfiniteTank_LiquidLevelFromDatum_PipeDepth
                SetControlAppearanceProperties(FRM_Polytropic, 502, 80, 185, 50, -1, "Liquid Surface Pressure")
                For Each TestControl In FRM_Polytropic.Controls
                    TestControl.Visible = False
                Next TestControl
                SetControlAppearanceProperties(TXT_SurfacePressure, 9, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(CMB_SurfacePressureUnits, 81, 21, 0, 0, -1, "No Text")
                SetControlAppearanceProperties(FRM_PipeDepth, 496, 213, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(FRM_PipeLocationBasis, 524, 255, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(BTN_PipeDetails, 2, 1, 0, 0, 1, "No Text")
                SetControlAppearanceProperties(CHK_SamePipeElev, 500, 183, 0, 0, 1, "Same Depth for All Pipes")
                SetControlAppearanceProperties(LBL_PipeDepthUnits, 13, 47, 0, 0, 1, "Pipe Depth Units:")
                FRM_TankHeight.Visible = False
                LBL_TankHeight.Visible = False
                LBL_TankBottom.Visible = False
                TXT_TankBottom.Visible = False
                CMB_TankBottomUnits.Visible = False
                FRM_TankArea.Visible = False
                ' As in the infinite cases, the level basis is forced to Absolute. On a later call
                ' only a missing volume model can still lead here.
                OPT_LiquidSurfaceType_Absolute.Checked = True
                OPT_LiquidSurfaceType_Absolute.Visible = False
                OPT_LiquidSurfaceType_HeightFromBottom.Visible = False
                SetControlAppearanceProperties(LBL_ReferenceElev, 570, 370, 0, 0, 1, "No Text")

        End Select

        ' With zero pipes the depth box becomes a read-only placeholder, and both units combos are
        ' disabled so no unit can be chosen for a value that does not exist.
        If JctObj(CurrentJctIndex).NumberOfPipes = 0 Then
            TXT_PipeDepth.ReadOnly = True
            TXT_PipeDepth.Text = "No Pipes"
            CMB_DepthUnits.Enabled = False
            CMB_PipeDepthUnits.Enabled = False
        ElseIf JctObj(CurrentJctIndex).NumberOfPipes > 1 And Not CHK_SamePipeElev.Checked Then
            TXT_PipeDepth.ReadOnly = True
            TXT_PipeDepth.Text = "See Table"
        End If

        ' Only when XTSEnabled is False is the balance check box repositioned. Otherwise its
        ' placement is left unchanged.
        If XTSEnabled = False Then
            SetControlAppearanceProperties(CHK_BalanceReservoirEnergy, 330, 345, 0, 0, 1, "No Text")
        End If

        ' The details button depends on the ReadOnly state and the pipe count, and this overrides
        ' any visibility set for it in the Select Case. For example, 3 pipes with the box
        ' unchecked show "See Table" and the button. With 0 pipes the box is read-only too, but
        ' the button is hidden.
        If TXT_PipeDepth.ReadOnly = True And JctObj(CurrentJctIndex).NumberOfPipes > 0 Then
            BTN_PipeDetails.Visible = True
        Else
            BTN_PipeDetails.Visible = False
        End If

        ' The same-value check box is enabled only for two or more pipes. Its Checked value is
        ' never changed here, so the "See Table" test above reads whatever value it already held.
        If JctObj(CurrentJctIndex).NumberOfPipes > 1 Then
            CHK_SamePipeElev.Enabled = True
        Else
            CHK_SamePipeElev.Enabled = False
        End If

    End Sub


End Class
