' Re-enables the File and View menu and toolbar items on the shared menu form, and maps a numeric
' window index to one of the global forms. The module's string comparisons are case-insensitive.
Option Compare Text

Partial Module PRIMARY


  Public Sub EnableMenuToolbarItemsForRenumber(ByRef EnableAction As Boolean)

    ' Only a False argument does anything: every listed item is then set enabled. A True argument
    ' leaves all items as they are, and the ByRef argument is never changed.
    If EnableAction = False Then
      FORMMenus.tb_File.Enabled = True
      FORMMenus.tb_File_save.Enabled = True
      FORMMenus.tb_File_saveas.Enabled = True
      FORMMenus.tb_File_exit.Enabled = True

      FORMMenus.tb_View_Zoom.Enabled = True
      FORMMenus.tb_View_Zoom25.Enabled = True
      FORMMenus.tb_View_Zoom50.Enabled = True
      FORMMenus.tb_View_Zoom75.Enabled = True
      FORMMenus.tb_View_ZoomCustom.Enabled = True
      FORMMenus.tb_View_ZoomIn.Enabled = True
      FORMMenus.tb_View_ZoomOut.Enabled = True
      FORMMenus.tb_View_ZoomNormal.Enabled = True

      FORMMenus.tb_View_Find.Enabled = True
      FORMMenus.tb_View_Last.Enabled = True
      FORMMenus.tb_View_Bookmark.Enabled = True
      FORMMenus.TB_VIEW_BOOKMARK_DELETE.Enabled = True
      FORMMenus.TB_VIEW_BOOKMARK_DELETEALL.Enabled = True
      FORMMenus.TB_VIEW_BOOKMARK_NEXT.Enabled = True
      FORMMenus.TB_VIEW_BOOKMARK_PREVIOUS.Enabled = True
      FORMMenus.TB_VIEW_BOOKMARK_SET.Enabled = True

    End If

  End Sub
  Public Sub GetPrimaryForm(ByVal PrimaryWindow As Integer, ByRef AForm As Form)

    ' Indexes 1 through 5 map to the workspace, input, output, graph tabber and visual forms. Any
    ' other value matches no case, so AForm keeps whatever the caller passed in.
    Select Case PrimaryWindow
      Case 1
        AForm = CodeBase.GlobalMod.FORMWorkspace
      Case 2
        AForm = CodeBase.GlobalMod.FORMInput
      Case 3
        AForm = CodeBase.GlobalMod.FORMOutput
      Case 4
        AForm = CodeBase.GlobalMod.FormGraphTabber
      Case 5
        AForm = CodeBase.GlobalMod.FORMVisual
    End Select

  End Sub

  Public Sub vc(ByVal o As Object, ByVal e As EventArgs)

  End Sub

End Module
