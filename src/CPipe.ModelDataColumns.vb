' Copies the model data parameter codes into a fresh store, and sizes a grid's columns from the
' same codes; both read entries 1 to mvarNumMDParameters.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class CPipe

    Public Sub MakeTempMDSettings()

        If EXE_Mode = True Then On Error Resume Next

        ' The store is rebuilt each call, so it holds only the current parameters.
        mvarMDStore = Nothing
        mvarMDStore = New CDynArray

        For i As Integer = 1 To mvarNumMDParameters
            mvarMDStore.AddElement(mvarMDParameters(i), -1)
        Next

    End Sub

    Public Sub ResetMDGridSize(ByRef LocalGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Dim tempColumnCount As Integer

        ' One base column plus a width per code; for example, codes 70, 11, 5 give 1+35+3+2 = 41.
        tempColumnCount = 1

        For i As Integer = 1 To mvarNumMDParameters
            Select Case mvarMDParameters(i)
                Case 70 'Boolean
                    tempColumnCount = tempColumnCount + 35
                Case 11 'Multiple Selection
                    tempColumnCount = tempColumnCount + 3
                Case Else
                    tempColumnCount = tempColumnCount + 2
            End Select
        Next i

        LocalGrid.Cols = tempColumnCount

    End Sub

End Class
