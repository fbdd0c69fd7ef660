' Stand-in for the ComponentOne FlexGrid library (C1.Win.C1FlexGrid): the grid with row and
' column collections.
Namespace C1.Win.C1FlexGrid

    Public Class C1FlexGrid
        Inherits C1FlexGridBase

        Private mRowsColl As RowCollection

        Public Sub New()
            MyBase.New()
            mRowsColl = New RowCollection(Me)
            SetRowCount(50)
            SetColCount(10)
            InitCursor()
        End Sub

        Public ReadOnly Property Rows() As RowCollection
            Get
                Return mRowsColl
            End Get
        End Property

        Public ReadOnly Property Cols() As ColumnCollection
            Get
                Return ColumnCollection
            End Get
        End Property

    End Class

End Namespace
