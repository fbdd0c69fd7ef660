' Finds menu positions: one function converts a command's user data to an integer index, the other
' scans the strip that owns an item for the first checked entry. That scan returns -1 when nothing
' is checked or the owner is neither strip kind.
Option Compare Text
Option Explicit On


#Region " Imports "

Imports System.Data.OleDb

Imports DevExpress.XtraEditors

Imports C1.Win.C1Command

#End Region

Partial Module PRIMARY

   Public Function GetMenuItemIndex(tsi As C1.Win.C1Command.C1Command) As Integer
      GetMenuItemIndex = CInt(tsi.UserData)
   End Function

   Public Function GetMenuItemChecked(tsi As System.Windows.Forms.ToolStripItem) As Integer
      Dim i As Integer
      ' ContextMenuStrip derives from ToolStrip, so it must be tested first or the button-only
      ' branch would handle it.
      If TypeOf tsi.Owner Is ContextMenuStrip Then
         With DirectCast(tsi.Owner, ContextMenuStrip)
            For i = 0 To .Items.Count - 1
               Try
                  ' Items that are neither menu items nor buttons, such as separators, make the cast throw and are skipped,
                  ' but they still count toward the returned index.
                  If If(TypeOf .Items(i) Is ToolStripMenuItem, DirectCast(.Items(i), ToolStripMenuItem).Checked, DirectCast(.Items(i), ToolStripButton).Checked) Then
                     Return i
                  End If
               Catch ex As Exception
               End Try
            Next
         End With
      ElseIf TypeOf tsi.Owner Is ToolStrip Then
         With tsi.Owner
            For i = 0 To .Items.Count - 1
               Try
                  ' On a plain tool strip only buttons can match; any other item throws and is
                  ' skipped but still advances the index.
                  If DirectCast(.Items(i), ToolStripButton).Checked Then
                     Return i
                  End If
               Catch ex As Exception
               End Try
            Next
         End With
      End If
      Return -1
   End Function

End Module
