Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Sorts the rows of an Output window table by one of its columns, numbers by value and text
''' alphabetically.
''' </summary>
Friend Class SortOutputForm

    ''' <summary>
    ''' Index 1 of the table list picks the junction loss grid. Any other index, including -1 with
    ''' nothing chosen, falls back to the pipe grid.
    ''' </summary>
    Private Function SelectedGrid() As AFTGrid
        If CMB_Table.SelectedIndex = 1 Then Return FORMOutput.GRD_JunctionLoss
        Return FORMOutput.GRD_PipeOutput
    End Function

    Private Sub SortOutputForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
        CMB_Table.Items.AddRange(New Object() {"Pipes", "Junction Losses"})
        ' Setting the index raises CMB_Table_SelectedIndexChanged, which fills the column list, so
        ' the items must be added before this.
        CMB_Table.SelectedIndex = 0
        OPT_Ascending.Checked = True
    End Sub

    Private Sub CMB_Table_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMB_Table.SelectedIndexChanged
        Dim Grid As AFTGrid = SelectedGrid()
        Dim Col As Integer
        CMB_Column.Items.Clear()
        If Grid Is Nothing Then Exit Sub
        For Col = 0 To Grid.Cols - 1
            ' Row 0 holds the headings. Line breaks become spaces, and each list index matches its
            ' grid column, which BTN_OK_Click relies on.
            CMB_Column.Items.Add(Replace(Grid.get_TextMatrix(0, Col), vbCrLf, " "))
        Next Col
        If CMB_Column.Items.Count > 0 Then CMB_Column.SelectedIndex = 0
    End Sub

    ' Compares two cell texts: numbers by value, before any text.
    Private Shared Function CompareCells(ByVal A As String, ByVal B As String) As Integer
        Dim NumA, NumB As Double
        Dim IsNumA As Boolean = Double.TryParse(A, NumA)
        Dim IsNumB As Boolean = Double.TryParse(B, NumB)
        ' Numbers compare by value, so "9" comes before "10", which text order would reverse.
        If IsNumA And IsNumB Then Return NumA.CompareTo(NumB)
        ' A number always sorts before text, so "5" against "abc" gives -1.
        If IsNumA Then Return -1
        If IsNumB Then Return 1
        Return String.Compare(A, B, StringComparison.CurrentCultureIgnoreCase)
    End Function

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Dim Grid As AFTGrid = SelectedGrid()
        Dim SortCol As Integer = CMB_Column.SelectedIndex
        Dim Rows As New List(Of String())
        Dim Row, Col As Integer
        Dim Cells() As String
        Dim Sign As Integer = If(OPT_Descending.Checked, -1, 1)

        If Grid Is Nothing Or SortCol < 0 Then Exit Sub
        ' Heading rows below FixedRows stay in place, and only the rows after them are copied.
        For Row = Grid.FixedRows To Grid.Rows - 1
            ' ReDim makes a new array for each row, so each list entry keeps its own cells.
            ReDim Cells(Grid.Cols - 1)
            For Col = 0 To Grid.Cols - 1
                Cells(Col) = Grid.get_TextMatrix(Row, Col)
            Next Col
            Rows.Add(Cells)
        Next Row
        ' Ties keep their order, so the sort is stable.
        Dim Order As New List(Of Integer)(Enumerable.Range(0, Rows.Count))
        Order.Sort(Function(i, j)
                       Dim c As Integer = Sign * CompareCells(Rows(i)(SortCol), Rows(j)(SortCol))
                       ' The index tie-break is not multiplied by Sign, so equal cells keep their
                       ' first order in descending sorts too.
                       If c = 0 Then c = i.CompareTo(j)
                       Return c
                   End Function)
        For Row = 0 To Rows.Count - 1
            For Col = 0 To Grid.Cols - 1
                ' Cells come from the copies, not the grid, so no cell is overwritten before it is
                ' read.
                Grid.set_TextMatrix(Grid.FixedRows + Row, Col, Rows(Order(Row))(Col))
            Next Col
        Next Row
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
