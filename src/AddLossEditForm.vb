Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The fittings and losses database: every loss with its category, name, source and loss
''' factor. User losses can be renamed, given another K or deleted; the changes are made on OK.
''' </summary>
Friend Class AddLossEditForm

    ''' <summary>
    ''' Grid column positions, shared by the header, the load loop, the edit checks and the reads on
    ''' OK.
    ''' </summary>
    Private Const COL_CATEGORY As Integer = 0
    Private Const COL_NAME As Integer = 1
    Private Const COL_SOURCE As Integer = 2
    Private Const COL_K As Integer = 3

    ' The loss shown on each grid row (row 0 the header).
    Private RowLoss As New List(Of CAddLoss)
    ''' <summary>
    ''' Losses taken off the grid; the loss manager loses them only on OK, so closing any other way
    ''' leaves the database as it was.
    ''' </summary>
    Private Deleted As New List(Of CAddLoss)

    Private Sub AddLossEditForm_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Dim I As Integer
        Dim Loss As CAddLoss
        ' A Nothing entry stands for the header row, so RowLoss(n) is always the loss shown on
        ' grid row n.
        RowLoss.Add(Nothing)
        With GRD_Losses
            .Cols = 4
            ' One row per loss in the manager, whose items are numbered from 1, plus the header
            ' row.
            .Rows = COMPDATA.AddLossMgr.count + 1
            .FixedRows = 1
            .FixedCols = 0
            .TextMatrix(0, COL_CATEGORY) = "Category"
            .TextMatrix(0, COL_NAME) = "Name"
            .TextMatrix(0, COL_SOURCE) = "Source"
            .TextMatrix(0, COL_K) = "K"
            For I = 1 To COMPDATA.AddLossMgr.count
                Loss = COMPDATA.AddLossMgr.AddLossItem(I)
                RowLoss.Add(Loss)
                .TextMatrix(I, COL_CATEGORY) = COMPDATA.AddLossMgr.GetAddLossCatText(Loss.Category, Loss.ID)
                .TextMatrix(I, COL_NAME) = Loss.LossName
                .TextMatrix(I, COL_SOURCE) = COMPDATA.AddLossMgr.GetSourceTextFromNumber(Loss.Source)
                .TextMatrix(I, COL_K) = ToSTR(Loss.LossValue)
            Next I
            .AutoSizeCols()
        End With
    End Sub

    Private Function IsUserLoss(ByVal Row As Integer) As Boolean
        ' Row > 0 is tested first so the header's Nothing entry is never read; header and non-user
        ' rows give False.
        IsUserLoss = Row > 0 AndAlso RowLoss(Row).Source = CAddLoss.addlossSourceEnum.addlossSourceUser
    End Function

    ' Only the name and K of a user loss can be edited.
    Private Sub GRD_Losses_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles GRD_Losses.BeforeEdit
        If Not IsUserLoss(e.Row) Or (e.Col <> COL_NAME And e.Col <> COL_K) Then e.Cancel = True
    End Sub

    Private Sub GRD_Losses_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles GRD_Losses.ValidateEdit
        ' K must be numeric and 0 or more: "-1" or "abc" is refused with a message, while a blank
        ' name is refused silently.
        If e.Col = COL_K AndAlso Not (IsNumeric(GRD_Losses.EditText) AndAlso Val(GRD_Losses.EditText) >= 0) Then
            MsgBox("The loss factor must be a number of 0 or more.", MsgBoxStyle.Exclamation, AFTAppName)
            e.Cancel = True
        ElseIf e.Col = COL_NAME AndAlso Len(Trim(GRD_Losses.EditText)) = 0 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub BTN_Delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Delete.Click
        Dim Row As Integer = GRD_Losses.Row
        If Not IsUserLoss(Row) Then
            MsgBox("Only user losses can be deleted.", MsgBoxStyle.Information, AFTAppName)
            Exit Sub
        End If
        Deleted.Add(RowLoss(Row))
        ' Both the list and the grid drop the same row, which keeps the rows and their losses
        ' aligned.
        RowLoss.RemoveAt(Row)
        GRD_Losses.RemoveItem(Row)
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_OK.Click
        Dim Row As Integer
        Dim Loss As CAddLoss
        ' Only user rows are read back, and only here, so edits made before Cancel are not kept; K
        ' was checked as numeric on edit, so CSng can read it.
        For Row = 1 To RowLoss.Count - 1
            If IsUserLoss(Row) Then
                RowLoss(Row).LossName = Trim(GRD_Losses.TextMatrix(Row, COL_NAME))
                RowLoss(Row).LossValue = CSng(GRD_Losses.TextMatrix(Row, COL_K))
            End If
        Next Row
        For Each Loss In Deleted
            ' Each loss is found by its ID at the moment of deletion, because every deletion can
            ' move the positions of the later items.
            COMPDATA.AddLossMgr.DeleteAddLossItem(COMPDATA.AddLossMgr.GetAddLossIndex(Loss.ID))
        Next Loss
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
