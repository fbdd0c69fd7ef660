' Runs the main MDI form's own events and declares its window-layout enums. When the form is first
' shown, it marks itself loaded and creates and loads the shared graph guide, but only if none
' exists yet. It also draws a grey rule under the main menu and can break into the debugger when
' not in EXE mode.
Imports C1.Win.C1Command

Partial Friend Class MDI_Form
    Inherits System.Windows.Forms.Form

#Region "--> X_Junctions - Menyski üksteiste suhtes selles graafis (reaalarv)"

#Region "---> call_MNU_EditGlobal_Junctions - Valib menüü"

	Public Sub MNU_EditGlobalJunctions(ByVal jct As C1Command)

	End Sub

#End Region

#End Region

    ''' <summary>
    ''' Values are explicit from 0 to 5, so stored or compared numbers stay stable if members are
    ''' reordered.
    ''' </summary>
    Friend Enum ArrangeWindowsEnum
        Tile4 = 0
        Vertical2 = 1
        Vertical3 = 2
        Horizontal2 = 3
        Horizontal3 = 4
        Reset = 5
    End Enum

    Private Sub BreakToCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles BreakToCodeToolStripMenuItem.Click
        ' In EXE mode this menu click does nothing.
        If EXE_Mode = False Then
            System.Diagnostics.Debugger.Break()
        End If
    End Sub

    Private Sub ts_Main_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles ts_Main.Paint
        ' The line sits on the last pixel row of the menu, whatever part of the menu is repainted.
        e.Graphics.DrawLine(Pens.DarkGray, ts_Main.Left, ts_Main.ClientSize.Height - 1, ts_Main.Width, ts_Main.ClientSize.Height - 1)
    End Sub

    Private Sub C1CommandDockTop_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles C1CommandDockTop.Paint
    End Sub

    Private Sub MDI_Form_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        Loaded = True
        ' The guide is created only when none is assigned, so later Shown events leave an existing
        ' guide untouched.
        If Graph.FormGraphGuide Is Nothing Then
            Graph.FormGraphGuide = New CodeBase.GuideFormGraph
            Graph.FormGraphGuide.LoadGuide()
        End If
    End Sub

    Private Sub MDI_Form_Deactivate(sender As Object, e As System.EventArgs) Handles MyBase.Deactivate
    End Sub

    Private Sub MDI_Form_LostFocus(sender As Object, e As System.EventArgs) Handles MyBase.LostFocus
    End Sub

    ''' <summary>
    ''' Unknown is 0, which makes it the value of any unassigned variable of this enum.
    ''' </summary>
    Friend Enum DockOptionsEnum
        Unknown = 0
        Float = 1
        DockTopAutoHide = 2
        DockLeftAutoHide = 3
        DockBottomAutoHide = 4
        DockRightAutoHide = 5
        Document = 6
        DockTop = 7
        DockLeft = 8
        DockBottom = 9
        DockRight = 10
        Hidden = 11
    End Enum


End Class
