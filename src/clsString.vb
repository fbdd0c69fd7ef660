Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' A text built up piece by piece (clipboard texts, archived run data).
''' </summary>
Friend Class clsString

    Private mvarText As New System.Text.StringBuilder
    Private mvarItems As New List(Of String)
    Private mvarItemsLongData As New List(Of Long)

    ''' <summary>
    ''' Adds Text at the end.
    ''' </summary>
    Public Sub Add(ByVal Text As String)
        mvarText.Append(Text)
    End Sub

    ''' <summary>
    ''' Empties the text.
    ''' </summary>
    Public Sub Clear()
        mvarText.Length = 0
        mvarItems.Clear()
        mvarItemsLongData.Clear()
    End Sub

    ''' <summary>
    ''' The text as built so far.
    ''' </summary>
    Public Function Data() As String
        Return mvarText.ToString()
    End Function

    ''' <summary>
    ''' The number of separate items held beside the text.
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
