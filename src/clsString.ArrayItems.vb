Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' The separate items a clsString holds beside its text (archived junction messages), each with
''' a number kept with it.
''' </summary>
Partial Friend Class clsString

    Private mvarItems As New List(Of String)
    Private mvarItemsLongData As New List(Of Long)

    ''' <summary>
    ''' The number of items.
    ''' </summary>
    Public ReadOnly Property NumArrayItems() As Integer
        Get
            Return mvarItems.Count
        End Get
    End Property

    ''' <summary>
    ''' Item Index (from 1).
    ''' </summary>
    Public ReadOnly Property DataArray(ByVal Index As Integer) As String
        Get
            Return mvarItems(Index - 1)
        End Get
    End Property

    ''' <summary>
    ''' The number kept with item Index (from 1).
    ''' </summary>
    Public ReadOnly Property DataArrayLongData(ByVal Index As Integer) As Long
        Get
            Return mvarItemsLongData(Index - 1)
        End Get
    End Property

End Class
