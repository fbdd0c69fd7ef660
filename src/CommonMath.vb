Option Compare Text
Option Strict Off
Option Explicit On

''' <summary>
''' Linear systems A x = b, indexed from 1 to N. Each solver leaves the solution in b.
''' </summary>
Module CommonMath

    ''' <summary>
    ''' Gauss-Jordan elimination in the rows' own order. A is reduced to the identity and b to
    ''' the solution, so solving again leaves b as it is. A zero pivot leaves b unsolved.
    ''' </summary>
    Public Sub GaussElimStandard(ByRef A(,) As Double, ByRef b() As Double, ByVal N As Integer)
        Dim i, j, k As Integer
        Dim Pivot, Factor As Double

        For k = 1 To N
            Pivot = A(k, k)
            If Pivot = 0 Then Exit Sub
            For j = k To N
                A(k, j) = A(k, j) / Pivot
            Next j
            b(k) = b(k) / Pivot
            For i = 1 To N
                If i <> k Then
                    Factor = A(i, k)
                    If Factor <> 0 Then
                        For j = k To N
                            A(i, j) = A(i, j) - Factor * A(k, j)
                        Next j
                        b(i) = b(i) - Factor * b(k)
                    End If
                End If
            Next i
        Next k
    End Sub

    ''' <summary>
    ''' Gauss elimination with partial pivoting (the largest remaining entry of each column is
    ''' brought to the diagonal), then back substitution. A singular system leaves b unsolved.
    ''' </summary>
    Public Sub GaussElimWithPivoting(ByRef A(,) As Double, ByRef b() As Double, ByVal N As Integer)
        Dim i, j, k, PivotRow As Integer
        Dim Factor, Temp As Double

        For k = 1 To N
            PivotRow = k
            For i = k + 1 To N
                If Math.Abs(A(i, k)) > Math.Abs(A(PivotRow, k)) Then PivotRow = i
            Next i
            If A(PivotRow, k) = 0 Then Exit Sub
            If PivotRow <> k Then
                For j = 1 To N
                    Temp = A(k, j) : A(k, j) = A(PivotRow, j) : A(PivotRow, j) = Temp
                Next j
                Temp = b(k) : b(k) = b(PivotRow) : b(PivotRow) = Temp
            End If
            For i = k + 1 To N
                Factor = A(i, k) / A(k, k)
                If Factor <> 0 Then
                    For j = k To N
                        A(i, j) = A(i, j) - Factor * A(k, j)
                    Next j
                    b(i) = b(i) - Factor * b(k)
                End If
            Next i
        Next k
        BackSubstitute(A, b, N)
    End Sub

    ''' <summary>
    ''' LU decomposition (Doolittle, L with a unit diagonal, both stored in A), then forward and
    ''' back substitution. A zero pivot leaves b unsolved.
    ''' </summary>
    Public Sub LUD(ByRef A(,) As Double, ByRef b() As Double, ByVal N As Integer)
        Dim i, j, k As Integer
        Dim Sum As Double

        For k = 1 To N
            For j = k To N
                Sum = A(k, j)
                For i = 1 To k - 1
                    Sum = Sum - A(k, i) * A(i, j)
                Next i
                A(k, j) = Sum
            Next j
            If A(k, k) = 0 Then Exit Sub
            For i = k + 1 To N
                Sum = A(i, k)
                For j = 1 To k - 1
                    Sum = Sum - A(i, j) * A(j, k)
                Next j
                A(i, k) = Sum / A(k, k)
            Next i
        Next k
        ' L y = b
        For i = 2 To N
            For j = 1 To i - 1
                b(i) = b(i) - A(i, j) * b(j)
            Next j
        Next i
        BackSubstitute(A, b, N)
    End Sub

    ' U x = b for the upper triangle of A.
    Private Sub BackSubstitute(ByRef A(,) As Double, ByRef b() As Double, ByVal N As Integer)
        Dim i, j As Integer
        For i = N To 1 Step -1
            For j = i + 1 To N
                b(i) = b(i) - A(i, j) * b(j)
            Next j
            b(i) = b(i) / A(i, i)
        Next i
    End Sub

    ''' <summary>
    ''' The name of a matrix method: 0 Gaussian elimination, 1 with pivoting, 2 LU decomposition.
    ''' </summary>
    Public Function GetMatrixMethodText(ByVal MatrixMethod As Integer) As String
        Select Case MatrixMethod
            Case 1 : Return "Gaussian Elimination with Pivoting"
            Case 2 : Return "LU Decomposition"
            Case Else : Return "Gaussian Elimination"
        End Select
    End Function

End Module
