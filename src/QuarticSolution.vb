' Finds polynomial roots. POLYROOT finds every complex root of a general polynomial by Newton
' iteration with deflation. QUARTIC solves a real quartic in closed form and returns only its real
' roots: it shifts out the cubic term, takes the largest real root of a resolvent cubic from
' CUBIC, splits the quartic into two quadratics and passes each to QUADRATIC. The routines share
' no state; all inputs and results travel through ByRef parameters.
Option Compare Text
Option Explicit On
Imports Microsoft.VisualBasic

Module QuarticSolution
    ''' <summary>
    ''' Coef(1) is the constant term and Coef(NPoly + 1) the leading one. Roots go to RootR/RootI
    ''' from index 1. NFLG becomes 1 when five start points all fail to converge. Coef is swapped
    ''' into P for polishing and swapped back after each root, so it is back in its original order
    ''' at exit.
    ''' </summary>
    Public Sub POLYROOT(ByRef Coef() As Object, ByRef NPoly As Integer, ByRef RootR() As Object, ByRef RootI() As Object, ByRef NFLG As Integer)
        Dim A As Double, AO As Double, CT As Double, AO1 As Double, CT1 As Double
        Dim P(NPoly + 1) As Object, CN As Double, SN As Double
        Dim EP As Double = 0.000000000001, TM As Integer, TP As Integer, I As Integer, J As Integer, JI As Integer, JP As Integer, KN As Integer, NN As Integer, KNI As Integer
        Dim NZ As Integer, B As Double, Pv As Double, P1 As Double, P2 As Double, T As Double, F As Double, R As Double, S As Double, DX As Double, DY As Double, U As Double, V As Double

        NFLG = 0
        TP = 0
        KN = NPoly
        NN = KN
        NZ = 1
        KNI = KN + 1
        JP = KN + 1
        ' P is Coef reversed: P(1) is the leading coefficient and P(KN + 1) the constant term.
        For I = 1 To JP
            P(JP - I + 1) = Coef(I)
        Next I
        POLYROOT111:
        DX = 0.00500101
        DY = 0.01000101
        TM = 0
        POLYROOT222:
            ' Each restart rotates and scales the start point. The first pass gives (-0.1000101,
            ' -0.0500101); the second gives (0.500101, 1.000101).
            AO = DX
            DX = -10 * DY
            DY = -10 * AO
            AO = DX
            CT = DY
            TM = TM + 1
            JI = 0
            POLYROOT500:
                U = 0
                V = 0
                R = 0
                S = 0
                F = 1
                B = P(KN + 1)
                ' A zero constant term means a root at 0. With A = 0 and Pv = 0, deflation only
                ' drops the last coefficient. NN and KNI shrink too, so the polishing polynomial
                ' loses the same factor.
                If (B <> 0) Then GoTo POLYROOT1
                AO = 0
                NN = NN - 1
                KNI = KNI - 1
                CT = 0
                Pv = 0
                A = AO
                KN = KN - 1
                GoTo POLYROOT27
                POLYROOT1:
                ' F + iS steps through the powers of z = AO + i*CT. B + iR accumulates p(z), and U
                ' and V accumulate the parts of p'(z).
                For I = 1 To KN
                    P2 = P(KN - I + 1)
                    P1 = AO * F - CT * S
                    T = AO * S + CT * F
                    B = B + P2 * P1
                    R = R + P2 * T
                    U = U + I * F * P2
                    V = V - I * S * P2
                    F = P1
                    S = T
                Next I
                POLYROOT2:
                ' Tiny derivative parts are zeroed so that the Pv = 0 test catches a vanishing
                ' derivative.
                If (Math.Abs(U) < 0.00000000000000000001) Then U = 0
                If (Math.Abs(V) < 0.00000000000000000001) Then V = 0
                Pv = U ^ 2 + V ^ 2
                If (Pv = 0) Then GoTo POLYROOT122
                POLYROOT6:
                ' Newton step: (CN, SN) is -p(z)/p'(z) written out with the squared modulus Pv.
                CN = (R * V - B * U) / Pv
                AO = AO + CN
                SN = -(B * V + R * U) / Pv
                CT = CT + SN
                If (Math.Abs(SN) + Math.Abs(CN) < EP) Then GoTo POLYROOT9
                JI = JI + 1
                If (JI < 500) Then GoTo POLYROOT500
                ' After 500 steps the polishing pass keeps the current value, while the search
                ' pass restarts from a new point.
                If (TP <> 0) Then GoTo POLYROOT9
                If (TM < 5) Then GoTo POLYROOT222
                NFLG = 1 ' Output Ket Qua: NFLG = 1 = Error: Too many iteration
                GoTo POLYROOT121
            POLYROOT122:
                ' With a zero derivative, the search pass restarts and the polishing pass falls
                ' back to the root found before polishing.
                If (TP = 0) Then GoTo POLYROOT222
                AO = AO1
                CT = CT1
                GoTo POLYROOT9
            POLYROOT9:
                ' Exchanges the deflated and undeflated coefficients, and KN with NN. After a
                ' search pass the root is polished on the full polynomial; after polishing, the
                ' swap restores both.
                For J = 1 To KNI
                    P2 = Coef(JP - J + 1)
                    Coef(JP - J + 1) = P(J)
                    P(J) = P2
                Next J
                J = KN
                KN = NN
                NN = J
                If (TP <> 0) Then GoTo POLYROOT3
                TP = 1
                AO1 = AO
                CT1 = CT
                JI = 0
        GoTo POLYROOT500
        POLYROOT3:
        TP = 0
        ' The imaginary part is treated as zero when it is below EP times the real part.
        If Math.Abs(CT) < EP * Math.Abs(AO) Then GoTo POLYROOT25
        ' A complex root removes the quadratic factor x^2 - 2*AO*x + (AO^2 + CT^2).
        A = AO + AO
        Pv = AO ^ 2 + CT ^ 2
        KN = KN - 2
        GoTo POLYROOT27
        POLYROOT25:
        CT = 0
        Pv = 0
        A = AO
        KN = KN - 1
        POLYROOT27:
        ' In-place synthetic division by x^2 - A*x + Pv, which reduces to a linear factor when Pv
        ' is 0. The quotient is left in P(1..KN+1).
        P(2) = P(2) + A * P(1)
        For J = 2 To KN
            P(J + 1) = P(J + 1) + A * P(J) - Pv * P(J - 1)
        Next J
        POLYROOT30:
        RootI(NZ) = CT
        RootR(NZ) = AO
        NZ = NZ + 1
        ' For a complex pair, the conjugate is stored next, and Pv is then cleared so the loop
        ' runs once more only.
        If (Pv) <> 0 Then
            CT = -CT
            Pv = 0
            GoTo POLYROOT30
        End If
        If (KN <= 0) Then GoTo POLYROOT121
        GoTo POLYROOT111
        POLYROOT121:
        Array.Clear(P, 0, P.Length)
    End Sub


    ''' <summary>
    ''' Q1..Q4 receive the real roots and nroot their count, which is 0, 2 or 4.
    ''' </summary>
    Public Sub QUARTIC(ByRef A1 As Double, ByRef A2 As Double, ByRef A3 As Double, ByRef A4 As Double, ByRef A5 As Double, ByRef Q1 As Double, ByRef Q2 As Double, ByRef Q3 As Double, ByRef Q4 As Double, ByRef nroot As Integer)
        ' ket qua tra ve cac tham so Q1, Q2, Q3, Q4, n_root
        ' so nghiem thuc
        Dim B, C, D, E, P, Q, R, L, M, N, Y, Z, X1, X2, X3, Y1, N1, N2, Zs, Zd, Z1 As Double
        Dim N0, N01, N02, NY As Integer
        nroot = 0
        Q1 = 0
        Q2 = 0
        Q3 = 0
        Q4 = 0
        B = A2 / A1
        C = A3 / A1
        D = A4 / A1
        E = A5 / A1
        ' Substituting x = y + P with P = -B/4 gives y^4 + M*y^2 + N*y + Y. For example, x^4 -
        ' 4x^3 has B = -4 and P = 1.
        P = -B / 4
        Q = P * P
        R = Q * P
        L = R * P
        M = 6 * Q + 3 * B * P + C
        N = 4 * R + 3 * B * Q + 2 * C * P + D
        Y = L + B * R + C * Q + D * P + E
        ' Resolvent cubic z^3 + 2M*z^2 + (M^2 - 4Y)*z - N^2. A root z lets the quartic factor as
        ' (y^2 + sqrt(z)*y + N1)(y^2 - sqrt(z)*y + N2).
        CUBIC(1, 2 * M, M * M - 4 * Y, -N * N, Zs, Zd, Z1, N0)

        ' The largest real root is used. If CUBIC reports no root, the quartic reports none.
        Select Case N0
            Case 0
                Exit Sub
            Case 1
                Z = Zs
            Case 2
                Z = Zs
                If Zd > Z Then Z = Zd
            Case 3
                Z = Zs
                If Zd > Z Then Z = Zd
                If Z1 > Z Then Z = Z1
        End Select
        Y1 = Math.Sqrt(Z)
        ' A biquadratic (N = 0) splits as (y^2 + N1)(y^2 + N2), N1 + N2 = M, N1 * N2 = Y, when real.
        If N = 0 And M * M - 4 * Y >= 0 Then
            Y1 = 0
            N1 = (M - Math.Sqrt(M * M - 4 * Y)) / 2
            N2 = (M + Math.Sqrt(M * M - 4 * Y)) / 2
        Else
            ' These satisfy N1 + N2 - Z = M and Y1*(N2 - N1) = N.
            N1 = (M + Z - N / Y1) / 2
            N2 = (M + Z + N / Y1) / 2
        End If
        QUADRATIC(1, Y1, N1, X1, X2, N01)
        QUADRATIC(1, -Y1, N2, X3, Z1, N02)

        ' Each quadratic gives 0 or 2 roots. Every root is shifted back by P, and unused outputs
        ' stay 0.
        NY = N01 + N02
        Select Case NY
            Case 0
                Exit Sub
            Case 4
                Q1 = X1 + P
                Q2 = X2 + P
                Q3 = X3 + P
                Q4 = Z1 + P
                nroot = 4
                Exit Sub
            Case Else
                If N01 = 0 Then
                    Q1 = X3 + P
                    Q2 = Z1 + P
                Else
                    Q1 = X1 + P
                    Q2 = X2 + P
                End If
                nroot = 2
                Exit Sub
        End Select
    End Sub

    Public Sub CUBIC(ByRef B1 As Double, ByRef B2 As Double, ByRef B3 As Double, ByRef B4 As Double, ByRef X1 As Double, ByRef X2 As Double, ByRef X3 As Double, ByRef nroot As Integer)
        Dim a, b, c, d, e, q, r, t As Double
        Try
            a = B2 / B1
            c = B3 / B1
            e = B4 / B1
            q = ((a ^ 2) - (3 * c)) / 9
            r = ((2 * a ^ 3) - (9 * a * c) + (27 * e)) / 54
            ' If r^2 < q^3 there are three real roots by the trigonometric method, and 6.2831854
            ' is about 2*pi. Otherwise there is one real root.
            If ((r ^ 2) < (q ^ 3)) Then
                t = Math.Acos(r / CommonNumbers.Sqrt(q ^ 3))
                X1 = -2 * CommonNumbers.Sqrt(q) * Math.Cos(t / 3) - a / 3
                X2 = -2 * CommonNumbers.Sqrt(q) * Math.Cos((t + 6.2831854) / 3) - a / 3
                X3 = -2 * CommonNumbers.Sqrt(q) * Math.Cos((t - 6.2831854) / 3) - a / 3
                nroot = 3
            Else
                ' b takes the sign opposite to r. When the CommonNumbers check on |b| holds, d is
                ' set to 0 instead of q / b.
                b = -1.0 * CommonNumbers.Sign(r, True) * ((Math.Abs(r)) + CommonNumbers.Sqrt((r ^ 2) - (q ^ 3))) ^ (1 / 3)
                If (CommonNumbers.NearRealNumbers(Math.Abs(b), 0.000001, 0.99999)) Then d = 0 Else d = q / b
                X1 = b + d - a / 3
                X2 = 0
                X3 = 0
                nroot = 1
            End If
        Catch ex As Exception
            ' Any exception reports no roots.
            X1 = 0 : X2 = 0 : X3 = 0 : nroot = 0
        End Try
    End Sub

    Public Sub QUADRATIC(ByRef C1 As Double, ByRef C2 As Double, ByRef C3 As Double, ByRef X1 As Double, ByRef X2 As Double, ByRef nroot As Integer)
        Dim discr As Double, tempdubl As Double
        nroot = 0 : X1 = 0 : X2 = 0

        discr = (C2 * C2) - (4 * C1 * C3)

        If (discr > 0) Then
            ' Adds terms of the same sign to avoid cancellation. For C1 = 1, C2 = -3, C3 = 2,
            ' discr is 1 and tempdubl is 2, giving X1 = 2 and X2 = 1. When discr <= 0, no roots
            ' are reported.
            tempdubl = -0.5 * (C2 + If(C2 < 0, -1, 1) * Math.Sqrt(discr))
            X1 = tempdubl / C1
            X2 = C3 / tempdubl
            nroot = 2
        End If
    End Sub
End Module
