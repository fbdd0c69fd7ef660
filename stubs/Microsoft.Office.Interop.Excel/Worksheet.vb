' Stand-in for Microsoft.Office.Interop.Excel (there is no COM and no Excel here): a worksheet
' that keeps its cells' values, and the one-cell range that reads a cell's displayed text.

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet

        Private ReadOnly mValues As New Dictionary(Of Long, Object)

        ' Rows and columns are 1-based.
        Public ReadOnly Property Cells(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Range
            Get
                Return New Range(Me, RowIndex, ColumnIndex)
            End Get
        End Property

        Friend Property CellValue(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
            Get
                Dim v As Object = Nothing
                mValues.TryGetValue(CellKey(RowIndex, ColumnIndex), v)
                Return v
            End Get
            Set(ByVal value As Object)
                mValues(CellKey(RowIndex, ColumnIndex)) = value
            End Set
        End Property

        Private Shared Function CellKey(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Long
            Return CLng(RowIndex) * 65536L + ColumnIndex
        End Function

    End Class

    Public Class Range

        Private ReadOnly mSheet As Worksheet
        Private ReadOnly mRow As Integer
        Private ReadOnly mCol As Integer

        Friend Sub New(ByVal Sheet As Worksheet, ByVal RowIndex As Integer, ByVal ColumnIndex As Integer)
            mSheet = Sheet
            mRow = RowIndex
            mCol = ColumnIndex
        End Sub

        Public Property Value As Object
            Get
                Return mSheet.CellValue(mRow, mCol)
            End Get
            Set(ByVal v As Object)
                mSheet.CellValue(mRow, mCol) = v
            End Set
        End Property

        ' The text the cell shows: its value in the general format, empty for an empty cell.
        Public ReadOnly Property Text As Object
            Get
                Return Convert.ToString(Value)
            End Get
        End Property

    End Class

End Namespace
