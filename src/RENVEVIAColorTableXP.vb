' Supplies a fixed set of opaque colors for Windows Forms tool strips, menus and status strips by
' overriding the color properties of ProfessionalColorTable, which ToolStripProfessionalRenderer
' reads while painting. Most properties return a constant built with Color.FromArgb and alpha 255,
' so the results do not depend on the system theme. The highlight and pressed-border properties
' instead read other properties through Me, so the chain ButtonPressedHighlightBorder,
' ButtonPressedBorder, ButtonSelectedBorder ends at one constant, and an edit there reaches four
' other properties. Several other properties repeat the same numbers as literals rather than by
' reference, so those copies have to be edited together. No state is kept, and the properties can
' be read in any order.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
''' <summary>
''' Friend limits use to this assembly; any color property of ProfessionalColorTable not overridden
''' here keeps the base class value, so those parts of the painted strips still follow the base
''' table.
''' </summary>
Friend Class RENVEVIAColorTableXP
    Inherits ProfessionalColorTable
    ''' <summary>
    ''' Resolves through ButtonSelectedGradientMiddle, so the highlight is (194, 207, 229) and
    ''' tracks any edit to that middle stop.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedHighlight() As Color
        Get
            Return Me.ButtonSelectedGradientMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedHighlightBorder() As Color
        Get
            Return Me.ButtonSelectedBorder
        End Get
    End Property

    ''' <summary>
    ''' Resolves through ButtonPressedGradientMiddle to (153, 175, 212).
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedHighlight() As Color
        Get
            Return Me.ButtonPressedGradientMiddle
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedHighlightBorder() As Color
        Get
            Return Me.ButtonPressedBorder
        End Get
    End Property

    ''' <summary>
    ''' Resolves through ButtonCheckedGradientMiddle to (226, 229, 238), the same value
    ''' CheckBackground returns literally.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedHighlight() As Color
        Get
            Return Me.ButtonCheckedGradientMiddle
        End Get
    End Property

    ''' <summary>
    ''' Uses the selected border, not a checked border, so checked and selected buttons share one
    ''' outline.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder() As Color
        Get
            Return Me.ButtonSelectedBorder
        End Get
    End Property

    ''' <summary>
    ''' Aliases the selected border, so a pressed button keeps the hover outline and only its fill
    ''' changes.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedBorder() As Color
        Get
            Return Me.ButtonSelectedBorder
        End Get
    End Property

    ''' <summary>
    ''' CheckSelectedBackground, CheckPressedBackground and MenuItemBorder repeat (51, 94, 168) as
    ''' literals and will not follow an edit made here.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
        Get
            Return Color.FromArgb(255, 51, 94, 168)
        End Get
    End Property

    ''' <summary>
    ''' Begin, middle and end are equal, so the checked fill is flat; changing only one stop turns
    ''' it into a visible gradient.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 226, 229, 238)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 226, 229, 238)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 226, 229, 238)
        End Get
    End Property

    ''' <summary>
    ''' Also flat, and the same literal is repeated by MenuItemSelected and both
    ''' MenuItemSelectedGradient stops, so hovered buttons and hovered menu items match only while
    ''' all five agree.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 194, 207, 229)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 194, 207, 229)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 194, 207, 229)
        End Get
    End Property

    ''' <summary>
    ''' Flat as well, and each component is lower than in the selected gradient (153 against 194,
    ''' 175 against 207, 212 against 229), so pressing darkens a hovered button.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 153, 175, 212)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 153, 175, 212)
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 153, 175, 212)
        End Get
    End Property

    ''' <summary>
    ''' Same literal as the checked button gradient stops.
    ''' </summary>
    Public Overrides ReadOnly Property CheckBackground() As Color
        Get
            Return Color.FromArgb(255, 226, 229, 238)
        End Get
    End Property

    ''' <summary>
    ''' Selected and pressed backgrounds are identical, so no visible change occurs between these
    ''' two states.
    ''' </summary>
    Public Overrides ReadOnly Property CheckSelectedBackground() As Color
        Get
            Return Color.FromArgb(255, 51, 94, 168)
        End Get
    End Property

    Public Overrides ReadOnly Property CheckPressedBackground() As Color
        Get
            Return Color.FromArgb(255, 51, 94, 168)
        End Get
    End Property

    ''' <summary>
    ''' The grip is drawn from this dark and light pair; GripLight is white with all components at
    ''' 255.
    ''' </summary>
    Public Overrides ReadOnly Property GripDark() As Color
        Get
            Return Color.FromArgb(255, 189, 188, 191)
        End Get
    End Property

    Public Overrides ReadOnly Property GripLight() As Color
        Get
            Return Color.FromArgb(255, 255, 255, 255)
        End Get
    End Property

    ''' <summary>
    ''' These three stops equal ToolStripGradientBegin, Middle and End exactly, so the image margin
    ''' blends with the tool strip fill.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 252, 252, 252)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 245, 244, 246)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 235, 233, 237)
        End Get
    End Property

    ''' <summary>
    ''' Each revealed stop is slightly darker than the matching normal margin stop: 247 against 252,
    ''' 241 against 245, 228 against 235 in the red component.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 247, 246, 248)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 241, 240, 242)
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 228, 226, 230)
        End Get
    End Property

    ''' <summary>
    ''' The pair (235, 233, 237) to (251, 250, 251) is repeated literally for RaftingContainer,
    ''' StatusStrip, ToolStripContentPanel and ToolStripPanel.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 235, 233, 237)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 251, 250, 251)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            Return Color.FromArgb(255, 194, 207, 229)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            Return Color.FromArgb(255, 51, 94, 168)
        End Get
    End Property

    ''' <summary>
    ''' Outer border of drop-down menus, darker than every fill color in this table.
    ''' </summary>
    Public Overrides ReadOnly Property MenuBorder() As Color
        Get
            Return Color.FromArgb(255, 134, 133, 136)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color

        Get
            Return Color.FromArgb(255, 194, 207, 229)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color

        Get
            Return Color.FromArgb(255, 194, 207, 229)
        End Get
    End Property

    ''' <summary>
    ''' Reuses other literals: begin equals ImageMarginGradientBegin, middle equals
    ''' ImageMarginRevealedGradientMiddle and end equals ImageMarginGradientMiddle, so the middle
    ''' stop (241) is the darkest of the three.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 252, 252, 252)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 241, 240, 242)
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 245, 244, 246)
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 235, 233, 237)
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 251, 250, 251)
        End Get
    End Property

    ''' <summary>
    ''' Separators are drawn from this dark and light pair, with the light line white.
    ''' </summary>
    Public Overrides ReadOnly Property SeparatorDark() As Color
        Get
            Return Color.FromArgb(255, 193, 193, 196)
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorLight() As Color
        Get
            Return Color.FromArgb(255, 255, 255, 255)
        End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 235, 233, 237)
        End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 251, 250, 251)
        End Get
    End Property

    ''' <summary>
    ''' Very close to the strip fill values, so the border stays faint against the gradient.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.FromArgb(255, 238, 237, 240)
        End Get
    End Property

    ''' <summary>
    ''' Same literal as ImageMarginGradientBegin and ToolStripGradientBegin.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
        Get
            Return Color.FromArgb(255, 252, 252, 252)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 252, 252, 252)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color

        Get
            Return Color.FromArgb(255, 245, 244, 246)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color

        Get
            Return Color.FromArgb(255, 235, 233, 237)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 235, 233, 237)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 251, 250, 251)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 235, 233, 237)
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 251, 250, 251)
        End Get
    End Property

    ''' <summary>
    ''' Components fall at every stop, 242 to 224 to 167 in red, so the overflow button darkens
    ''' steeply toward its end.
    ''' </summary>
    Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
        Get
            Return Color.FromArgb(255, 242, 242, 242)
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
        Get
            Return Color.FromArgb(255, 224, 224, 225)
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
        Get
            Return Color.FromArgb(255, 167, 166, 170)
        End Get
    End Property
End Class
