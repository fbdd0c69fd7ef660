' Stand-in for ComponentOne C1.Win.C1Command (docking tabs and the style enumerations).
' Own code written from the program's callers: a docking tab is a Windows Forms tab control
' hosting its pages.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Command

    Public Enum VisualStyle
        Custom
        System
        Classic
        OfficeXP
        Office2003
        Office2003Blue
        Office2003Olive
        Office2003Silver
        WindowsXP
        Office2007Blue
        Office2007Black
        Office2007Silver
        Office2010Blue
        Office2010Black
        Office2010Silver
        Windows7
    End Enum

    Public Enum TabStyleEnum
        Classic
        Rounded
        Sloping
        Office2003
        Office2007
        ThreeDVerticalColor
    End Enum

    ''' <summary>A tab control hosting C1DockingTabPage pages.</summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A page of a C1DockingTab.</summary>
    Public Class C1DockingTabPage
        Inherits TabPage
    End Class

End Namespace
