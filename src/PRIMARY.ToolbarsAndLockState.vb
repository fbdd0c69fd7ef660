Option Compare Text
Option Strict Off
Option Explicit On

Partial Module PRIMARY

    Public Sub SetToolBeginGroup(ByVal m As Object, ByVal c As C1.Win.C1Command.C1CommandLink, ByVal BeginGroup As Boolean)

        c.Delimiter = BeginGroup

    End Sub

    Public Sub ChangeVisibleToolbars()
        Try
            Exit Sub
        Catch ex As Exception
        End Try
    End Sub


    Public Sub SetLockState(ByVal NewState As Integer)

        'This function sets the state of the toolbars to locked,
        'so that they cannot be moved around or detached
        Select Case NewState
            ' Both -1 and 1 count as locked. Any value other than -1, 0 or 1 leaves the buttons as
            ' they are, but it is still stored below.
            Case -1, 1
                GlobalMod.FORMMenus.tb_Arrange_lock.Pressed = True
                GlobalMod.FORMMenus.tb_Workspace_lock.Pressed = True
            Case 0
                GlobalMod.FORMMenus.tb_Arrange_lock.Pressed = False
                GlobalMod.FORMMenus.tb_Workspace_lock.Pressed = False
        End Select
        GlobalMod.MenuLockedState = NewState

    End Sub

    Public Function GetLockState() As Integer

        'This function returns the state of the main toolbar
        'locking flag
        GetLockState = GlobalMod.MenuLockedState

    End Function

    Public Sub EnableAllToolbarItems()
        Dim tbitem As C1.Win.C1Command.C1Command

        'This subroutine loops through all the toolbar and menu items
        'and sets them enabled
        For	Each tbitem In  GlobalMod.FORMMenus.C1CommandHolder1.Commands
            tbitem.Enabled = True
        Next tbitem

    End Sub

    ''' <summary>
    ''' Assumes the custom entry is the last item in the list. On an empty list RemoveAt throws, and
    ''' the new text is always appended at the end.
    ''' </summary>
    Public Sub SetCustomZoomText(ByRef otool As System.Windows.Forms.ComboBox, Optional ByRef NewText As String = "Custom...")

        'This subroutine changes the current text in the custom item
        'in the toolbar list

        'First remove the current last item
        otool.Items.RemoveAt(otool.Items.Count - 1)

        'Add the new "custom" text
        otool.Items.Add(NewText)

    End Sub

    Public Function GetPrimaryWindowText(ByRef Index As Integer) As String
        ' Any index outside 1 to 5 returns Nothing.
        Select Case Index
            Case 1
                GetPrimaryWindowText = "Workspace"
            Case 2
                GetPrimaryWindowText = "Model Data"
            Case 3
                GetPrimaryWindowText = "Output"
            Case 4
                GetPrimaryWindowText = "Graph Results"
            Case 5
                GetPrimaryWindowText = "Visual Report"
        End Select
    End Function

End Module
