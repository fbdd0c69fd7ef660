' Gives each named toolstrip theme its own renderer class and defines one colour table,
' AFTColorTableSystem, built from Windows system colours. Every renderer class only passes a new
' colour table to the ToolStripProfessionalRenderer base constructor, and the base renderer then
' reads that table's properties whenever it paints a ToolStrip, MenuStrip or StatusStrip. Some
' properties in the system table return other properties of the same table, so the renderer gets
' the overridden value through the chain. Most colours come from Color.FromName with a system
' colour name, so they follow the user's Windows colour settings rather than fixed RGB values.
Option Compare Text
Option Explicit On
Option Strict On
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Security.Permissions
    'Add Inheritable classes
Public Class AFTToolstripRendererSystem
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    ''' <summary>
    ''' The look of this renderer comes entirely from the colour table handed to the base
    ''' constructor; nothing else is overridden.
    ''' </summary>
    Public Sub New()
        MyBase.New(New AFTColorTableSystem)
    End Sub
End Class

Public Class AFTToolstripRendererOffice2010Blue
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    ''' <summary>
    ''' Uses the Office 2010 blue table; all painting logic is inherited unchanged.
    ''' </summary>
    Public Sub New()
        MyBase.New(New AFTColorTableOffice2010Blue)
    End Sub
End Class
Public Class AFTToolstripRendererOffice2010Black
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' AFTColorTableBlack is also used by AFTToolstripRendererOffice2007Black, so the two
        ' renderers paint with the same colours.
        MyBase.New(New AFTColorTableBlack)
    End Sub
End Class
Public Class AFTToolstripRendererOffice2010Silver
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' AFTColorTableSilver is also used by AFTToolstripRendererOffice2007Silver, so any change
        ' to that table affects both renderers.
        MyBase.New(New AFTColorTableSilver)
    End Sub
End Class
Public Class AFTToolstripRendererOffice2007Silver
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' Uses the same AFTColorTableSilver as the Office 2010 silver renderer.
        MyBase.New(New AFTColorTableSilver)
    End Sub
End Class
Public Class AFTToolstripRendererOffice2007Black
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' Uses the same AFTColorTableBlack as the Office 2010 black renderer.
        MyBase.New(New AFTColorTableBlack)
    End Sub
End Class
Public Class AFTToolstripRendererDark
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' A new AFTColorTableDark instance is created for each renderer instance.
        MyBase.New(New AFTColorTableDark)
    End Sub
End Class
Public Class AFTToolstripRendererXP
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' Uses RENVEVIAColorTableXP, whose name does not follow the AFT prefix used by the other
        ' tables.
        MyBase.New(New RENVEVIAColorTableXP)
    End Sub
End Class

Public Class AFTToolstripRendererOffice2007Blue
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' Uses the Office 2007 blue table with the inherited painting logic.
        MyBase.New(New AFTColorTableOffice2007Blue)
    End Sub
End Class

Public Class AFTToolstripRendererOffice2003Blue
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' Uses the Office 2003 blue table with the inherited painting logic.
        MyBase.New(New AFTColorTableOffice2003Blue)
    End Sub
End Class
Public Class AFTToolstripRendererOffice2003Olive
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' The table class name is spelled AFTColorTableOffce2003Olive and must be referenced
        ' exactly as written.
        MyBase.New(New AFTColorTableOffce2003Olive)
    End Sub
End Class
Public Class AFTToolstripRendererOffice2003Silver
    Inherits System.Windows.Forms.ToolStripProfessionalRenderer

    Public Sub New()
        ' The table class name is spelled AFTColorTableOffce2003Silver and must be referenced
        ' exactly as written.
        MyBase.New(New AFTColorTableOffce2003Silver)
    End Sub
End Class

''' <summary>
''' Colour table that returns system colours, so strips drawn with AFTToolstripRendererSystem follow
''' the current Windows palette; it is Friend, so other assemblies reach it only through that
''' renderer.
''' </summary>
Friend Class AFTColorTableSystem
    Inherits System.Windows.Forms.ProfessionalColorTable
#Region "Override Color Property for ToolStrip"
    ''' <summary>
    ''' Because the property call is virtual, this resolves to the overridden
    ''' ButtonSelectedGradientMiddle, that is ButtonHighlight.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedHighlight() As Color
        Get
            Return ButtonSelectedGradientMiddle
        End Get
    End Property

    ''' <summary>
    ''' Resolves through the override below to the ButtonShadow system colour.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedHighlightBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property

    ''' <summary>
    ''' Resolves to ButtonPressedGradientMiddle, which is ButtonFace here.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedHighlight() As Color
        Get
            Return ButtonPressedGradientMiddle
        End Get
    End Property

    ''' <summary>
    ''' Goes through two overrides: ButtonPressedBorder returns ButtonSelectedBorder, which returns
    ''' ButtonShadow.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedHighlightBorder() As Color
        Get
            Return ButtonPressedBorder
        End Get
    End Property

    ''' <summary>
    ''' Resolves to ButtonCheckedGradientMiddle, which is ButtonFace here.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedHighlight() As Color
        Get
            Return ButtonCheckedGradientMiddle
        End Get
    End Property

    ''' <summary>
    ''' Checked buttons reuse the selected border instead of a checked border of their own, so they
    ''' also end up as ButtonShadow.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedHighlightBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property

    ''' <summary>
    ''' Pressed buttons share the selected border, so one colour outlines selected, pressed and
    ''' checked buttons.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedBorder() As Color
        Get
            Return ButtonSelectedBorder
        End Get
    End Property

    ''' <summary>
    ''' Root of the border chain: ButtonPressedBorder, ButtonPressedHighlightBorder,
    ''' ButtonSelectedHighlightBorder and ButtonCheckedHighlightBorder all end here, so changing
    ''' this colour changes all four.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedBorder() As Color
        Get
            Return Color.FromName("ButtonShadow")
        End Get
    End Property

    ''' <summary>
    ''' Checked gradient runs ButtonFace, ButtonFace, ButtonHighlight, so it only lightens in its
    ''' last segment.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonCheckedGradientBegin() As Color
        Get
            Return Color.FromName("ButtonFace")
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientMiddle() As Color
        Get
            Return Color.FromName("ButtonFace")
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonCheckedGradientEnd() As Color
        Get
            Return Color.FromName("ButtonHighlight")
        End Get
    End Property

    ''' <summary>
    ''' Selected gradient runs ButtonHighlight, ButtonHighlight, ButtonFace, the reverse direction
    ''' of the checked and pressed gradients.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonSelectedGradientBegin() As Color
        Get
            Return Color.FromName("ButtonHighlight")
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientMiddle() As Color
        Get
            Return Color.FromName("ButtonHighlight")
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonSelectedGradientEnd() As Color
        Get
            Return Color.FromName("ButtonFace")
        End Get
    End Property

    ''' <summary>
    ''' Pressed gradient uses the same ButtonFace, ButtonFace, ButtonHighlight sequence as the
    ''' checked gradient.
    ''' </summary>
    Public Overrides ReadOnly Property ButtonPressedGradientBegin() As Color
        Get
            Return Color.FromName("ButtonFace")
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientMiddle() As Color
        Get
            Return Color.FromName("ButtonFace")
        End Get
    End Property

    Public Overrides ReadOnly Property ButtonPressedGradientEnd() As Color
        Get
            Return Color.FromName("ButtonHighlight")
        End Get
    End Property

    ''' <summary>
    ''' Check mark backgrounds use Menu when idle or selected and change to MenuHighlight only when
    ''' pressed.
    ''' </summary>
    Public Overrides ReadOnly Property CheckBackground() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    Public Overrides ReadOnly Property CheckSelectedBackground() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    Public Overrides ReadOnly Property CheckPressedBackground() As Color
        Get
            Return Color.FromName("MenuHighlight")
        End Get
    End Property

    ''' <summary>
    ''' Grip dots are drawn with a ControlDark and ControlLight pair.
    ''' </summary>
    Public Overrides ReadOnly Property GripDark() As Color
        Get
            Return Color.FromName("ControlDark")
        End Get
    End Property

    Public Overrides ReadOnly Property GripLight() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    ''' <summary>
    ''' Image margin of drop-down menus fades from ControlLight into Menu at its right end.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginGradientEnd() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    ''' <summary>
    ''' Revealed margin uses the lighter ControlLightLight for its first two stops, then ends on
    ''' Menu like the normal margin.
    ''' </summary>
    Public Overrides ReadOnly Property ImageMarginRevealedGradientBegin() As Color
        Get
            Return Color.FromName("ControlLightLight")
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientMiddle() As Color
        Get
            Return Color.FromName("ControlLightLight")
        End Get
    End Property

    Public Overrides ReadOnly Property ImageMarginRevealedGradientEnd() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    ''' <summary>
    ''' Begin and end are the same colour, so the menu strip paints flat.
    ''' </summary>
    Public Overrides ReadOnly Property MenuStripGradientBegin() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuStripGradientEnd() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    ''' <summary>
    ''' Hovered menu items are filled with the MenuHighlight system colour.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelected() As Color
        Get
            Return Color.FromName("MenuHighlight")
        End Get
    End Property

    ''' <summary>
    ''' Alpha 0 makes the border fully transparent, so selected menu items show no outline.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemBorder() As Color
        Get
            Return Color.FromArgb(0, 0, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Drop-down menus are outlined with ControlDark.
    ''' </summary>
    Public Overrides ReadOnly Property MenuBorder() As Color
        Get
            Return Color.FromName("ControlDark")
        End Get
    End Property

    ''' <summary>
    ''' Both gradient stops are MenuHighlight, so a selected item paints as a solid fill.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemSelectedGradientBegin() As Color
        Get
            Return Color.FromName("MenuHighlight")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemSelectedGradientEnd() As Color
        Get
            Return Color.FromName("MenuHighlight")
        End Get
    End Property

    ''' <summary>
    ''' All three pressed stops are Menu, so an opened top-level item blends into its drop-down.
    ''' </summary>
    Public Overrides ReadOnly Property MenuItemPressedGradientBegin() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientMiddle() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    Public Overrides ReadOnly Property MenuItemPressedGradientEnd() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    ''' <summary>
    ''' Rafting container uses one colour at both ends, giving a flat Control fill.
    ''' </summary>
    Public Overrides ReadOnly Property RaftingContainerGradientBegin() As Color
        Get
            Return Color.FromName("Control")
        End Get
    End Property

    Public Overrides ReadOnly Property RaftingContainerGradientEnd() As Color
        Get
            Return Color.FromName("Control")
        End Get
    End Property

    ''' <summary>
    ''' Separators are drawn as an ActiveBorder line beside a Control line.
    ''' </summary>
    Public Overrides ReadOnly Property SeparatorDark() As Color
        Get
            Return Color.FromName("ActiveBorder")
        End Get
    End Property

    Public Overrides ReadOnly Property SeparatorLight() As Color
        Get
            Return Color.FromName("Control")
        End Get
    End Property

    ''' <summary>
    ''' Status strip fades from ControlLight to Control.
    ''' </summary>
    Public Overrides ReadOnly Property StatusStripGradientBegin() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    Public Overrides ReadOnly Property StatusStripGradientEnd() As Color
        Get
            Return Color.FromName("Control")
        End Get
    End Property

    ''' <summary>
    ''' Toolstrip outline uses ControlDark, the same as MenuBorder.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripBorder() As Color
        Get
            Return Color.FromName("ControlDark")
        End Get
    End Property

    ''' <summary>
    ''' Drop-down backgrounds use Menu so they match the pressed item and the end of the image
    ''' margin.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripDropDownBackground() As Color
        Get
            Return Color.FromName("Menu")
        End Get
    End Property

    ''' <summary>
    ''' All three toolstrip gradient stops are MenuBar, so toolstrips paint flat in the menu bar
    ''' colour.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripGradientBegin() As Color
        Get
            Return Color.FromName("MenuBar")
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientMiddle() As Color
        Get
            Return Color.FromName("MenuBar")
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripGradientEnd() As Color
        Get
            Return Color.FromName("MenuBar")
        End Get
    End Property

    ''' <summary>
    ''' Content panel of a ToolStripContainer paints flat in AppWorkspace.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripContentPanelGradientBegin() As Color
        Get
            Return Color.FromName("AppWorkspace")
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripContentPanelGradientEnd() As Color
        Get
            Return Color.FromName("AppWorkspace")
        End Get
    End Property

    ''' <summary>
    ''' Toolstrip panels fade from ControlLight to Control, as the status strip does.
    ''' </summary>
    Public Overrides ReadOnly Property ToolStripPanelGradientBegin() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    Public Overrides ReadOnly Property ToolStripPanelGradientEnd() As Color
        Get
            Return Color.FromName("Control")
        End Get
    End Property

    ''' <summary>
    ''' Overflow button steps through three shades from lightest to Control across its gradient.
    ''' </summary>
    Public Overrides ReadOnly Property OverflowButtonGradientBegin() As Color
        Get
            Return Color.FromName("ControlLightLight")
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientMiddle() As Color
        Get
            Return Color.FromName("ControlLight")
        End Get
    End Property

    Public Overrides ReadOnly Property OverflowButtonGradientEnd() As Color
        Get
            Return Color.FromName("Control")
        End Get
    End Property

#End Region

End Class
