Option Strict Off
Option Explicit On
Option Compare Text

''' <summary>
''' Edits an X-Y table (variable gravity, ambient pressure versus elevation) in a grid. The caller
''' fills it with one of the Show routines and, after OK, takes the rows back with XferGridRawData.
''' </summary>
Friend Class GeneralTableForm

    Private Const NumTableRows As Integer = 101

    Private Sub SetupTable(ByVal Title As String, ByVal XHeader As String, ByVal YHeader As String, ByRef Table As CRawDataSet)
        Me.Text = Title
        With GRD_Table
            .Cols = 3
            .Rows = NumTableRows
            .FixedRows = 1
            .FixedCols = 1
            .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
            .set_TextMatrix(0, 1, XHeader)
            .set_TextMatrix(0, 2, YHeader)
            For Row As Integer = 1 To NumTableRows - 1
                .set_TextMatrix(Row, 0, CStr(Row))
            Next Row
        End With
        If Not Table Is Nothing Then Call Table.LoadDataIntoGrid(GRD_Table)
    End Sub

    Public Sub ShowVariableG(ByRef Table As CRawDataSet)
        LBL_Header.Text = "Gravitational acceleration as a fraction of standard gravity, by elevation."
        SetupTable("Variable Gravity", "Elevation", "Gravity (g)", Table)
    End Sub

    Public Sub ShowPAmbientTable(ByRef Table As CRawDataSet)
        LBL_Header.Text = "Ambient pressure by elevation."
        SetupTable("Ambient Pressure Table", "Elevation", "Pressure", Table)
    End Sub

    ' Copies the grid rows back into Table, starting at grid row StartRow.
    Public Sub XferGridRawData(ByRef Table As CRawDataSet, ByVal StartRow As Integer, ByVal NumYGroups As Integer)
        If Table Is Nothing Then Table = New CRawDataSet
        Call Table.TransferDataFromGrid(GRD_Table, 1, StartRow, 1, 0)
    End Sub

    Private Sub GeneralTableForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CommonControls.SetFonts(Me)
    End Sub

    Private Sub BTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
End Class
