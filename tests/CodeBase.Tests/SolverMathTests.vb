Option Compare Text

' The linear solvers the network solver and the curve fits rest on, and the loss factors of
' bends and orifices the solver takes from the junctions.
Public Class SolverMathTests

    ' 4x + y + 2z = 12, x + 3y = 7, 2x + 5z = 17: x = 1, y = 2, z = 3 (arrays from 1, as the solver's).
    Private Shared Sub SmallSystem(ByRef A(,) As Double, ByRef b() As Double)
        A = New Double(3, 3) {}
        A(1, 1) = 4 : A(1, 2) = 1 : A(1, 3) = 2
        A(2, 1) = 1 : A(2, 2) = 3 : A(2, 3) = 0
        A(3, 1) = 2 : A(3, 2) = 0 : A(3, 3) = 5
        b = New Double() {0, 12, 7, 17}
    End Sub

    <Fact>
    Public Sub TheThreeMatrixMethodsSolveTheSameSystem()
        Dim A(,) As Double = Nothing, b() As Double = Nothing
        For Each Method As Integer In {0, 1, 2}
            SmallSystem(A, b)
            Select Case Method
                Case 0 : CodeBase.CommonMath.GaussElimStandard(A, b, 3)
                Case 1 : CodeBase.CommonMath.GaussElimWithPivoting(A, b, 3)
                Case 2 : CodeBase.CommonMath.LUD(A, b, 3)
            End Select
            Assert.Equal(1.0, b(1), 9)
            Assert.Equal(2.0, b(2), 9)
            Assert.Equal(3.0, b(3), 9)
        Next
    End Sub

    <Fact>
    Public Sub OnlyPivotingCopesWithAZeroOnTheDiagonal()
        ' y = 3, x = 2 written with the zero first: 0x + y = 3, x + 0y = 2.
        Dim A(2, 2) As Double
        A(1, 2) = 1 : A(2, 1) = 1
        Dim b() As Double = {0, 3, 2}
        CodeBase.CommonMath.GaussElimWithPivoting(A, b, 2)
        Assert.Equal(2.0, b(1), 9)
        Assert.Equal(3.0, b(2), 9)

        ' The other two stop at the zero pivot and leave b unsolved.
        Dim A2(2, 2) As Double
        A2(1, 2) = 1 : A2(2, 1) = 1
        Dim b2() As Double = {0, 3, 2}
        CodeBase.CommonMath.GaussElimStandard(A2, b2, 2)
        Assert.Equal(New Double() {0, 3, 2}, b2)
        Dim A3(2, 2) As Double
        A3(1, 2) = 1 : A3(2, 1) = 1
        Dim b3() As Double = {0, 3, 2}
        CodeBase.CommonMath.LUD(A3, b3, 2)
        Assert.Equal(New Double() {0, 3, 2}, b3)
    End Sub

    ' Fully turbulent friction factor of clean steel pipe, as the bend K takes it.
    Private Shared Function FT(ByVal Diameter As Double) As Double
        Return 0.25 / Math.Log10(0.00015 / (3.7 * Diameter)) ^ 2
    End Function

    <Fact>
    Public Sub BendLossFactorsFollowTheirEquivalentLengths()
        Dim D As Double = 0.5
        ' Smooth 90 deg bend at r/d 1.5: L/D 14.
        Assert.Equal(14 * FT(D), CodeBase.JUNCTION.CalcBend_K(0, D, 90, 1.5, 1), 5)
        ' A 180 deg smooth bend: two 90s, the second adding its friction and half its own loss.
        Dim K90 As Double = 14 * FT(D)
        Assert.Equal(0.25 * Math.PI * FT(D) * 1.5 + 0.5 * K90 + K90, CodeBase.JUNCTION.CalcBend_K(0, D, 180, 1.5, 1), 5)
        ' Threaded standard elbow, L/D 30 at 90 deg; mitre bend, L/D 60 at 90 deg.
        Assert.Equal(30 * FT(D), CodeBase.JUNCTION.CalcBend_K(1, D, 90, 0, 1), 5)
        Assert.Equal(60 * FT(D), CodeBase.JUNCTION.CalcBend_K(2, D, 90, 0, 1), 5)
        ' No diameter, no loss.
        Assert.Equal(0.0!, CodeBase.JUNCTION.CalcBend_K(0, 0, 90, 1.5, 1))
    End Sub

    <Fact>
    Public Sub OrificeAreaFromKGivesThatKBack()
        Dim PipeArea As Double = 0.2, Cd As Double = 0.61, K As Double = 12.5
        Dim Area As Single = CodeBase.JUNCTION.Orifice_Area_From_K(K, PipeArea, Cd)
        Assert.True(Area > 0 And Area < PipeArea)
        Assert.Equal(K, CodeBase.JUNCTION.K_Orifice_From_Cd(Cd, Area / PipeArea), 3)
    End Sub

    <Fact>
    Public Sub CurveFitsFindThePolynomialThroughTheData()
        ' Pump-like curve y = 100 - 2x - 0.5x^2, points from index 1.
        Dim X() As Single = {0, 0, 1, 2, 3, 4}
        Dim Y(5) As Single
        For i As Integer = 1 To 5
            Y(i) = 100 - 2 * X(i) - 0.5! * X(i) ^ 2
        Next
        Dim C(2) As Single
        CodeBase.CommonNumbers.PolyCurveFit(X, Y, 5, 2, C)
        Assert.Equal(100.0!, C(0), 3)
        Assert.Equal(-2.0!, C(1), 3)
        Assert.Equal(-0.5!, C(2), 3)

        ' Two points can only give a line: the order comes down to 1.
        Dim Order As Integer = 2
        Dim C2(2) As Single
        CodeBase.CommonNumbers.PolyCurveFit(New Single() {0, 1, 3}, New Single() {0, 5, 9}, 2, Order, C2)
        Assert.Equal(1, Order)
        Assert.Equal(3.0!, C2(0), 3)
        Assert.Equal(2.0!, C2(1), 3)
    End Sub

    <Fact>
    Public Sub ACurvesRootIsTheOneOfTheSignAsked()
        ' Pump head 100 - 0.5 Q^2 reaches zero at Q = +-14.14; the runout is the positive one.
        Dim Head() As Single = {100, 0, -0.5}
        Dim Root As Single = -1
        Assert.Equal(CodeBase.COMMON.rootEnum.RootUnique, CodeBase.CommonNumbers.FindRoot(Head, 2, Root, 0, True, False))
        Assert.Equal(CSng(Math.Sqrt(200)), Root, 3)

        ' A curve that never reaches zero has no real root; Root is left as it was.
        Dim Never() As Single = {100, 0, 0.5}
        Root = -1
        Assert.Equal(CodeBase.COMMON.rootEnum.RootImaginary, CodeBase.CommonNumbers.FindRoot(Never, 2, Root))
        Assert.Equal(-1.0!, Root)

        ' Asking for only positive and only negative roots at once is an error.
        Assert.Equal(CodeBase.COMMON.rootEnum.RootError, CodeBase.CommonNumbers.FindRoot(Head, 2, Root, 0, True, True))
    End Sub

End Class
