' Stand-in for ComponentOne C1.Win.C1Ribbon (status bar menu item).
' Own code written from the program's callers: a status bar item that drops its items down
' when clicked.
Imports System.Drawing
Imports System.Windows.Forms

Namespace C1.Win.C1Ribbon

    ''' <summary>A status bar item with a drop-down list of items.</summary>
    Public Class RibbonMenu
        Inherits RibbonItem

        Private ReadOnly mDropDown As New ToolStripDropDown

        ''' <summary>The items dropped down.</summary>
        Public ReadOnly Property Items() As ToolStripItemCollection
            Get
                Return mDropDown.Items
            End Get
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            If mDropDown.Items.Count > 0 AndAlso Owner IsNot Nothing Then
                mDropDown.Show(Owner, Bounds.Location, ToolStripDropDownDirection.AboveRight)
            End If
        End Sub
    End Class

End Namespace
