Option Compare Text
Option Strict Off
Option Explicit On

' The rest of TankForm: its disposed flag, the pipe of a grid row, the key codes its density field checks, and the
' gauge form of a pressure unit.
Partial Friend Class TankForm

    Private Const vbKeyDelete As Integer = Keys.Delete
    Private Const vbKeyInsert As Integer = Keys.Insert

    Private bi As Boolean

    ' The pipe number (row data) of the grid row at height Y: the fixed row 0, then the rows
    ' from the top visible row down. 0 where no pipe row is there.
    Private Function GridPipeNumber(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Y As Single) As Integer
        Dim Row As Integer
        Dim Bottom As Single = Grid.get_RowHeight(0)
        If Y < Bottom Then Return 0
        For Row = Math.Max(Grid.TopRow, 1) To Grid.Rows - 1
            If Not Grid.get_RowHidden(Row) Then
                Bottom += Grid.get_RowHeight(Row)
                If Y < Bottom Then
                    If IsNumeric(Grid.get_RowData(Row)) Then Return CInt(Grid.get_RowData(Row))
                    Return 0
                End If
            End If
        Next Row
        Return 0
    End Function

    ' The gauge unit of an absolute pressure unit (psia gives psig, bar gives barG, ...); other
    ' units come back as they are.
    Private Function GetGagePressureUnits(ByVal Units As String) As String
        Select Case Trim(Units)
            Case "psia" : Return "psig"
            Case "bar" : Return "barG"
            Case "kPa" : Return "kPa(g)"
            Case "MPa" : Return "MPa(g)"
            Case "kg/cm2" : Return "kg/cm2(g)"
            Case Else : Return Units
        End Select
    End Function

End Class
