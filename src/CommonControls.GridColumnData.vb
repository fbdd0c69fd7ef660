' Scans a classic FlexGrid column for any cell value above the threshold returned by
' GetSpecialOutputFlags, and finds a control's position by adding up offsets along its parent
' chain.
Option Explicit On

Imports System.Windows.Forms
Imports TaskManager
Imports System.Drawing

Partial Module CommonControls
    Public Function DoesGridColumnHaveSomeData(LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, CheckCol As Long, Optional ByVal MatchCol As Long = -1) As Boolean
        'we are checking to see if any element in a given column has some data
        Dim i As Long

        Dim FoundData As Boolean = False
        With LocalGrid
            ' Starts at 1, so row 0 is never examined; when Rows is 1 the loop never runs and
            ' False is returned.
            For i = 1 To .Rows - 1   ' just 'validate existing rows - we dont' check the totals
                If MatchCol = -1 Then
                    If Len(.TextMatrix(i, CheckCol)) > 0 Then
                        ' Strictly greater than the threshold, so a value equal to it does not
                        ' count as data.
                        If CDbl(.TextMatrix(i, CheckCol)) > GetSpecialOutputFlags(0, True) Then
                            FoundData = True
                            Exit For
                        End If
                    End If
                Else
                    ' A row counts only when both its match cell and check cell are non-empty; a
                    ' value of 5 beside a blank match cell is ignored.
                    If Len(.TextMatrix(i, MatchCol)) > 0 AndAlso Len(.TextMatrix(i, CheckCol)) > 0 Then
                        If CDbl(.TextMatrix(i, CheckCol)) > GetSpecialOutputFlags(0, True) Then
                            FoundData = True
                            Exit For
                        End If
                    End If
                End If
            Next
        End With
        Return FoundData
    End Function

    Friend Function LocationOnClient(ByVal c As Control) As Point
        ' Initialize the location of the control.
        Dim ctlLocation As New Point(0, 0)
        Do While Not c.Parent Is Nothing
            ' Keep a running total.
            ctlLocation.Offset(c.Location)
            ' The top-level control's own Location is never added; a button at (10,5) in a panel
            ' at (20,30) gives (30,35).
            c = c.Parent
        Loop

        Return ctlLocation
    End Function

    Private Enum usedflagEnum As Integer
        usedflagNo = 0
        usedflagYes = 1
        usedflagOtherHeader = 2
        usedflagNotValid = 3
    End Enum

End Module
