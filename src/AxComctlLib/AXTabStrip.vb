' Declares AXTabStrip as a plain TabControl subclass that adds no members.
Namespace AxComctlLib
    Public Class AXTabStrip
        Inherits System.Windows.Forms.TabControl
    End Class

End Namespace
