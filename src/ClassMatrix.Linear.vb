Partial Public Class ClassMatrix
    ' A pivot whose size is not above this fraction of the matrix's largest element counts as zero.
    Private Const ZeroTolerance As Double = 0.000000000001
    ' The same for the row echelon form behind the general solver, the null space and gs.
    Private Const EchelonTolerance As Double = 0.0000000001

    Public Function Math_Matrix_Mul(ByVal A(,) As Double, ByVal B(,) As Double, ByVal bRows As Integer, ByRef C(,) As Double) As Boolean
        Dim m As Integer = A.GetLength(0), n As Integer = A.GetLength(1), p As Integer = B.GetLength(1)
        If n <> bRows Then Return False
        ' The product goes to a new array, so C may be one of the inputs.
        Dim R(m - 1, p - 1) As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To p - 1
                Dim sum As Double = 0
                For k As Integer = 0 To n - 1
                    sum += A(i, k) * B(k, j)
                Next
                R(i, j) = sum
            Next
        Next
        C = R
        Return True
    End Function

    Public Function Math_Matrix_T(ByVal A(,) As Double, ByVal nCols As Integer, ByRef AT(,) As Double) As Boolean
        Dim m As Integer = A.Length \ nCols
        Dim R(nCols - 1, m - 1) As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To nCols - 1
                R(j, i) = A(i, j)
            Next
        Next
        AT = R
        Return True
    End Function

    ' det: LU with row pivoting; det2: LU with row and column pivoting; det4 shares det's method.
    Public Function Math_Matrix_Det(ByVal A(,) As Double, ByVal n As Integer) As Double
        Return Determinant(A, n, False)
    End Function

    Public Function Math_Matrix_Det2(ByVal A(,) As Double, ByVal n As Integer) As Double
        Return Determinant(A, n, True)
    End Function

    Public Function Math_Matrix_Det4(ByVal A(,) As Double, ByVal n As Short) As Double
        Return Determinant(A, n, False)
    End Function

    ' Adjugate from the cofactors, so a singular matrix has one too: adj(j, i) = (-1)^(i+j)·M(i, j).
    Public Function Math_Matrix_Adj(ByVal A(,) As Double, ByVal n As Short, ByRef adj(,) As Double) As Boolean
        If n < 2 OrElse A.Length <> n * n Then Return False
        Dim R(n - 1, n - 1) As Double, minor(n - 2, n - 2) As Double
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                For i2 As Integer = 0 To n - 2
                    For j2 As Integer = 0 To n - 2
                        minor(i2, j2) = A(If(i2 < i, i2, i2 + 1), If(j2 < j, j2, j2 + 1))
                    Next
                Next
                R(j, i) = If((i + j) Mod 2 = 0, 1, -1) * Determinant(minor, n - 1, False)
            Next
        Next
        adj = R
        Return True
    End Function

    ' Condition number in the infinity norm, ||A||·||A⁻¹||; 0 for a non-square or singular matrix.
    Public Function Math_Matrix_Cond(ByVal A(,) As Double, ByVal m As Integer) As Double
        Dim Ainv(,) As Double = Nothing
        If A.Length <> m * m OrElse Not Math_Matrix_Inv2(A, Ainv, m) Then Return 0
        Return NormInf(A) * NormInf(Ainv)
    End Function

    ' Largest over smallest singular value; 0 when the smallest is 0.
    Public Function Math_Matrix_Spectral_norm_Cond(ByVal A(,) As Double, ByVal m As Integer) As Double
        Dim U(,) As Double = Nothing, s() As Double = Nothing, V(,) As Double = Nothing
        SvdCore(A, U, s, V)
        If s(s.Length - 1) = 0 Then Return 0
        Return s(0) / s(s.Length - 1)
    End Function

    ' Number of singular values above 10^-digits of the largest; digits below 1 keep the default
    ' limit of SvdCore.
    Public Function Math_Matrix_Rank(ByVal A(,) As Double, ByVal digits As Short) As Integer
        Dim U(,) As Double = Nothing, s() As Double = Nothing, V(,) As Double = Nothing
        SvdCore(A, U, s, V)
        Dim limit As Double = If(digits > 0, 0.1 ^ digits * s(0), 0)
        Dim rank As Integer = 0
        For Each v1 As Double In s
            If v1 > limit Then rank += 1
        Next
        Return rank
    End Function

    Public Function Math_Matrix_Trace(ByVal A(,) As Double, ByVal n As Integer) As Double
        Dim sum As Double = 0
        For i As Integer = 0 To n - 1
            sum += A(i, i)
        Next
        Return sum
    End Function

    Public Function Math_Matrix_GetSize(ByVal A(,) As Double) As Short
        Return CShort(A.GetLength(0))
    End Function

    Public Function Math_Matrix_Kronecker(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mA As Integer, ByVal mB As Integer, ByRef K(,) As Double) As Integer
        Dim nA As Integer = A.Length \ mA, nB As Integer = B.Length \ mB
        Dim R(mA * mB - 1, nA * nB - 1) As Double
        For i As Integer = 0 To mA - 1
            For j As Integer = 0 To nA - 1
                For i2 As Integer = 0 To mB - 1
                    For j2 As Integer = 0 To nB - 1
                        R(i * mB + i2, j * nB + j2) = A(i, j) * B(i2, j2)
                    Next
                Next
            Next
        Next
        K = R
        Return mA * mB
    End Function

    ' right = True: A/B, the X with X·B = A (A·B⁻¹ for a square B); False: A\B, the X with A·X = B.
    ' A singular or non-square divisor gives the least-squares solution through the pseudo-inverse.
    ' Returns the row count of C, 0 when the sizes do not fit.
    Public Function Math_Matrix_Div(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mA As Integer, ByVal mB As Integer, ByRef C(,) As Double, ByVal right As Boolean) As Integer
        If right Then
            ' X·B = A is Bᵀ·Xᵀ = Aᵀ.
            If A.Length \ mA <> B.Length \ mB Then Return 0
            Dim Xt(,) As Double = Nothing
            LeftDivide(Transposed(B), Transposed(A), Xt)
            Math_Matrix_T(Xt, mA, C)
            Return mA
        End If
        If mA <> mB Then Return 0
        Return LeftDivide(A, B, C)
    End Function

    Public Function Math_Matrix_Inv(ByVal A(,) As Double, ByRef Ainv(,) As Double) As Boolean
        Return Math_Matrix_Inv2(A, Ainv, A.GetLength(0))
    End Function

    Public Function Math_Matrix_Inv2(ByVal A(,) As Double, ByRef Ainv(,) As Double, ByVal n As Integer) As Boolean
        Dim LU(,) As Double = Nothing, rowP() As Integer = Nothing, colP() As Integer = Nothing, sign As Integer
        If A.Length <> n * n OrElse Not FactorLU(A, n, False, n - 1, ZeroTolerance, LU, rowP, colP, sign) Then Return False
        Ainv = SolveLU(LU, rowP, colP, Identity(n))
        Return True
    End Function

    ' inv4: its caller does not check the outcome, so a singular matrix gives NaN, which the display
    ' reports as a division by zero.
    Public Sub Math_MatrixInv(ByVal A(,) As Double, ByRef Ainv(,) As Double, ByVal nUpper As Integer)
        If Math_Matrix_Inv2(A, Ainv, nUpper + 1) Then Exit Sub
        ReDim Ainv(nUpper, nUpper)
        For i As Integer = 0 To nUpper
            For j As Integer = 0 To nUpper
                Ainv(i, j) = Double.NaN
            Next
        Next
    End Sub

    ' Moore–Penrose pseudo-inverse from the singular value decomposition; returns its row count.
    Public Function Math_Matrix_Pinv(ByVal A(,) As Double, ByRef P(,) As Double) As Integer
        Return PseudoInverse(A, 0, P)
    End Function

    ' As pinv, dropping singular values not above 10^-tol of the largest (tol 0: default limit).
    Public Function Math_Matrix_Pinv2(ByVal A(,) As Double, ByVal tol As Integer, ByVal m As Integer, ByRef P(,) As Double) As Integer
        Return PseudoInverse(A, tol, P)
    End Function

    ' Gaussian elimination with row pivoting; A square with mA rows, B with as many rows.
    Public Function Math_Matrix_Gauss(ByVal A(,) As Double, ByVal mA As Integer, ByVal B(,) As Double, ByVal mB As Integer, ByRef X(,) As Double) As Boolean
        Dim LU(,) As Double = Nothing, rowP() As Integer = Nothing, colP() As Integer = Nothing, sign As Integer
        If A.Length <> mA * mA OrElse mB <> mA Then Return False
        If Not FactorLU(A, mA, False, mA - 1, ZeroTolerance, LU, rowP, colP, sign) Then Return False
        X = SolveLU(LU, rowP, colP, B)
        Return True
    End Function

    ' General system A·X = B of any shape by Gauss–Jordan elimination: a particular solution (free
    ' unknowns 0), or for B = 0 the fundamental system of solutions (the null space basis, or the
    ' zero solution when A has full column rank). X has a row per column of A; False when the sizes
    ' do not fit or the system has no solution.
    Public Function Math_Matrix_Sove2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mA As Integer, ByVal mB As Integer, ByRef X(,) As Double) As Boolean
        If mA <> mB Then Return False
        Dim n As Integer = A.Length \ mA, p As Integer = B.Length \ mB
        If MaxAbs(B) = 0 Then
            X = NullSpace(A)
            If X Is Nothing Then ReDim X(n - 1, p - 1)
            Return True
        End If
        Dim AB(mA - 1, n + p - 1) As Double
        For i As Integer = 0 To mA - 1
            For j As Integer = 0 To n - 1
                AB(i, j) = A(i, j)
            Next
            For j As Integer = 0 To p - 1
                AB(i, n + j) = B(i, j)
            Next
        Next
        Dim R(,) As Double = Nothing, pivots() As Integer = Nothing
        Dim rank As Integer = RowEchelon(AB, n, R, pivots)
        Dim limit As Double = EchelonTolerance * MaxAbs(AB)
        For i As Integer = rank To mA - 1
            For j As Integer = n To n + p - 1
                If Math.Abs(R(i, j)) > limit Then Return False
            Next
        Next
        ReDim X(n - 1, p - 1)
        For i As Integer = 0 To rank - 1
            For j As Integer = 0 To p - 1
                X(pivots(i), j) = R(i, n + j)
            Next
        Next
        Return True
    End Function

    ' Cramer's rule, x_j = det(A with column j replaced by b) / det(A); False for a non-square or
    ' singular A or a B of another row count. Cramer2 shares it.
    Public Function Math_Matrix_Cramer(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByRef X(,) As Double) As Boolean
        If A.Length <> m * m OrElse B.GetLength(0) <> m Then Return False
        Dim d As Double = Determinant(A, m, False)
        If d = 0 Then Return False
        Dim p As Integer = B.GetLength(1)
        Dim R(m - 1, p - 1) As Double
        For c As Integer = 0 To p - 1
            For j As Integer = 0 To m - 1
                Dim Aj(,) As Double = CType(A.Clone, Double(,))
                For i As Integer = 0 To m - 1
                    Aj(i, j) = B(i, c)
                Next
                R(j, c) = Determinant(Aj, m, False) / d
            Next
        Next
        X = R
        Return True
    End Function

    Public Function Math_Matrix_Cramer2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByRef X(,) As Double) As Boolean
        Return Math_Matrix_Cramer(A, B, m, X)
    End Function

    ' Least squares: Cramer's rule on the normal equations Aᵀ·A·x = Aᵀ·b; X has a row per column of
    ' A. False when A does not have full column rank.
    Public Function Math_Matrix_Cramer22(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByRef X(,) As Double) As Boolean
        If B.GetLength(0) <> m Then Return False
        Dim At(,) As Double = Transposed(A)
        Return Math_Matrix_Cramer(Times(At, A), Times(At, B), At.GetLength(0), X)
    End Function

    ' Solve through A = L·Lᵀ. 1 ok, 0 sizes do not fit, -1 A not symmetric, -3 not positive definite.
    Public Function Math_Matrix_Cholesky(ByVal A(,) As Double, ByVal B(,) As Double, ByRef X(,) As Double) As Integer
        Dim n As Integer = A.GetLength(0), p As Integer = B.GetLength(1)
        If A.GetLength(1) <> n OrElse B.GetLength(0) <> n Then Return 0
        If Not IsSymmetric(A) Then Return -1
        Dim L(,) As Double = Nothing
        If Not Math_Matrix_LLt(A, L, False) Then Return -3
        Dim R(n - 1, p - 1) As Double
        For c As Integer = 0 To p - 1
            ' L·y = b, then Lᵀ·x = y.
            For i As Integer = 0 To n - 1
                Dim sum As Double = B(i, c)
                For k As Integer = 0 To i - 1
                    sum -= L(i, k) * R(k, c)
                Next
                R(i, c) = sum / L(i, i)
            Next
            For i As Integer = n - 1 To 0 Step -1
                Dim sum As Double = R(i, c)
                For k As Integer = i + 1 To n - 1
                    sum -= L(k, i) * R(k, c)
                Next
                R(i, c) = sum / L(i, i)
            Next
        Next
        X = R
        Return 1
    End Function

    Public Function Math_Matrix_Cholesky2(ByVal A(,) As Double, ByVal B(,) As Double, ByRef X(,) As Double, ByVal flag As Boolean) As Integer
        Return Math_Matrix_Cholesky(A, B, X)
    End Function

    ' Band elimination: rows below the lowest nonzero diagonal of A are left out of each step. p is
    ' the count of decimal digits under which a pivot counts as zero.
    Public Function Math_Matrix_BandWidthSolve(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal p As Integer, ByRef X(,) As Double) As Boolean
        If A.Length <> m * m OrElse B.GetLength(0) <> m Then Return False
        Dim band As Integer = 0
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To i - 1
                If A(i, j) <> 0 AndAlso i - j > band Then band = i - j
            Next
        Next
        Dim LU(,) As Double = Nothing, rowP() As Integer = Nothing, colP() As Integer = Nothing, sign As Integer
        If Not FactorLU(A, m, False, band, 0.1 ^ p, LU, rowP, colP, sign) Then Return False
        X = SolveLU(LU, rowP, colP, B)
        Return True
    End Function

    ' Least squares through the pseudo-inverse; Nothing when B's row count is not m.
    Public Function Math_Matrix_SolveSVD(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer) As Double(,)
        If B.GetLength(0) <> m Then Return Nothing
        Dim P(,) As Double = Nothing
        PseudoInverse(A, 0, P)
        Return Times(P, B)
    End Function

    ' Least squares by Householder QR (Golub); False when R has a diagonal element not above eps
    ' (or not above ZeroTolerance of A's largest element), i.e. A is not of full column rank.
    Public Function Math_Matrix_GolubSolve(ByVal A(,) As Double, ByVal m As Integer, ByVal b(,) As Double, ByVal eps As Double, ByRef x(,) As Double) As Boolean
        Dim n As Integer = A.Length \ m
        If m < n OrElse b.GetLength(0) <> m Then Return False
        Dim Q(,) As Double = Nothing, R(,) As Double = Nothing, rows As Integer, cols As Short
        Math_Matrix_QR22(A, Q, R, rows, cols)
        Dim limit As Double = Math.Max(eps, ZeroTolerance * MaxAbs(A))
        Dim y(n - 1, 0) As Double
        For i As Integer = n - 1 To 0 Step -1
            If Math.Abs(R(i, i)) <= limit Then Return False
            Dim sum As Double = 0
            For k As Integer = 0 To m - 1
                sum += Q(k, i) * b(k, 0)
            Next
            For k As Integer = i + 1 To n - 1
                sum -= R(i, k) * y(k, 0)
            Next
            y(i, 0) = sum / R(i, i)
        Next
        x = y
        Return True
    End Function

    ' Successive over-relaxation from x = 0 until no unknown moves by eps or more, or maxIter
    ' sweeps; Nothing when a diagonal element is 0.
    Public Function Math_Matrix_SOR(ByVal A(,) As Double, ByVal m As Integer, ByVal b(,) As Double, ByVal w As Double, ByVal maxIter As Integer, ByVal eps As Double) As Double(,)
        For i As Integer = 0 To m - 1
            If A(i, i) = 0 Then Return Nothing
        Next
        Dim x(m - 1, 0) As Double
        For iteration As Integer = 1 To maxIter
            Dim change As Double = 0
            For i As Integer = 0 To m - 1
                Dim sum As Double = b(i, 0)
                For j As Integer = 0 To m - 1
                    If j <> i Then sum -= A(i, j) * x(j, 0)
                Next
                Dim xi As Double = (1 - w) * x(i, 0) + w * sum / A(i, i)
                change = Math.Max(change, Math.Abs(xi - x(i, 0)))
                x(i, 0) = xi
            Next
            If change < eps Then Exit For
        Next
        Return x
    End Function

    ' Thomas algorithm; row i of A is (sub, diagonal, super) of row i of the tridiagonal matrix.
    Public Function Math_Matrix_Sparse_3DiagSolve(ByVal A(,) As Double, ByVal b(,) As Double, ByVal m As Integer, ByRef x(,) As Double) As Boolean
        If m < 3 OrElse A.Length <> 3 * m OrElse b.GetLength(0) <> m Then Return False
        If A(0, 0) <> 0 OrElse A(m - 1, 2) <> 0 Then Return False
        Dim c(m - 1) As Double, R(m - 1, 0) As Double
        For i As Integer = 0 To m - 1
            Dim d As Double = A(i, 1)
            If i > 0 Then d -= A(i, 0) * c(i - 1)
            If d = 0 Then Return False
            c(i) = A(i, 2) / d
            R(i, 0) = (b(i, 0) - If(i > 0, A(i, 0) * R(i - 1, 0), 0)) / d
        Next
        For i As Integer = m - 2 To 0 Step -1
            R(i, 0) -= c(i) * R(i + 1, 0)
        Next
        x = R
        Return True
    End Function

    ' Levinson recursion for the symmetric Toeplitz matrix with first row r; False when singular.
    Public Function SolveEquToeplitz(ByVal r() As Double, ByVal b() As Double, ByRef x() As Double) As Boolean
        Dim n As Integer = b.Length
        If r.Length < n OrElse r(0) = 0 Then Return False
        ' Scaled so that the diagonal is 1.
        Dim t(n - 1), y(n - 1), z(n - 1), v(n - 1) As Double
        For i As Integer = 1 To n - 1
            t(i) = r(i) / r(0)
        Next
        ReDim x(n - 1)
        x(0) = b(0) / r(0)
        If n = 1 Then Return True
        y(0) = -t(1)
        Dim alpha As Double = -t(1), beta As Double = 1
        For k As Integer = 1 To n - 1
            beta *= 1 - alpha * alpha
            If beta = 0 Then Return False
            Dim mu As Double = b(k) / r(0)
            For i As Integer = 0 To k - 1
                mu -= t(i + 1) * x(k - 1 - i)
            Next
            mu /= beta
            For i As Integer = 0 To k - 1
                v(i) = x(i) + mu * y(k - 1 - i)
            Next
            For i As Integer = 0 To k - 1
                x(i) = v(i)
            Next
            x(k) = mu
            If k < n - 1 Then
                alpha = -t(k + 1)
                For i As Integer = 0 To k - 1
                    alpha -= t(i + 1) * y(k - 1 - i)
                Next
                alpha /= beta
                For i As Integer = 0 To k - 1
                    z(i) = y(i) + alpha * y(k - 1 - i)
                Next
                For i As Integer = 0 To k - 1
                    y(i) = z(i)
                Next
                y(k) = alpha
            End If
        Next
        Return True
    End Function

    ' Scaling and squaring: A/2^s has infinity norm at most 1/2, its Taylor series is summed, and
    ' the sum is squared s times.
    Public Sub Expm(ByVal A(,) As Double, ByVal n As Integer, ByRef E(,) As Double)
        Dim s As Integer = 0, norm As Double = NormInf(A)
        Do While norm > 0.5
            norm /= 2 : s += 1
        Loop
        Dim X(n - 1, n - 1) As Double
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                X(i, j) = A(i, j) / 2 ^ s
            Next
        Next
        Dim R(,) As Double = Identity(n), term(,) As Double = Identity(n)
        For k As Integer = 1 To 40
            term = Times(term, X)
            For i As Integer = 0 To n - 1
                For j As Integer = 0 To n - 1
                    term(i, j) /= k
                    R(i, j) += term(i, j)
                Next
            Next
            If NormInf(term) <= 0.0000000000000001 * NormInf(R) Then Exit For
        Next
        For k As Integer = 1 To s
            R = Times(R, R)
        Next
        E = R
    End Sub

    ' Square root X·X = A: for a symmetric A from its eigenvalues (none if one is negative), for
    ' another A by the Denman–Beavers iteration. Returns -1 when there is none, otherwise n.
    Public Function Math_Matrix_Sqrt(ByVal A(,) As Double, ByVal n As Integer, ByRef X(,) As Double) As Integer
        If IsSymmetric(A) Then
            Dim values(,) As Double = Nothing, V(,) As Double = Nothing
            Math_Matrix_EigSym(A, n, 15, values, V)
            If values(n - 1, 0) < 0 Then Return -1
            Dim R(n - 1, n - 1) As Double
            For i As Integer = 0 To n - 1
                For j As Integer = 0 To n - 1
                    For k As Integer = 0 To n - 1
                        R(i, j) += V(i, k) * Math.Sqrt(values(k, 0)) * V(j, k)
                    Next
                Next
            Next
            X = R
            Return n
        End If
        Dim Y(,) As Double = CType(A.Clone, Double(,)), Z(,) As Double = Identity(n)
        For iteration As Integer = 1 To 100
            Dim Yinv(,) As Double = Nothing, Zinv(,) As Double = Nothing
            If Not Math_Matrix_Inv2(Y, Yinv, n) OrElse Not Math_Matrix_Inv2(Z, Zinv, n) Then Return -1
            Dim change As Double = 0
            For i As Integer = 0 To n - 1
                For j As Integer = 0 To n - 1
                    Dim yij As Double = (Y(i, j) + Zinv(i, j)) / 2
                    change = Math.Max(change, Math.Abs(yij - Y(i, j)))
                    Y(i, j) = yij
                    Z(i, j) = (Z(i, j) + Yinv(i, j)) / 2
                Next
            Next
            If change <= 0.00000000000001 * MaxAbs(Y) Then Exit For
        Next
        ' The iteration converges only where a real root exists; the check catches the rest.
        Dim YY(,) As Double = Times(Y, Y)
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                If Not Math.Abs(YY(i, j) - A(i, j)) <= 0.00000001 * MaxAbs(A) Then Return -1
            Next
        Next
        X = Y
        Return n
    End Function

    ' 1 symmetric positive definite, 0 symmetric only, -1 not symmetric (or not square).
    Public Function Math_Matrix_SPD(ByVal A(,) As Double) As Integer
        If Not IsSymmetric(A) Then Return -1
        Dim L(,) As Double = Nothing
        Return If(Math_Matrix_LLt(A, L, False), 1, 0)
    End Function

    ' Orthogonal reduction of the quadratic form xᵀ·A·x: returns P with x = P·y (the eigenvectors
    ' of the symmetric part of A) and leaves the eigenvalues, the coefficients of y(i)^2, on A's
    ' diagonal with zeros elsewhere.
    Public Function Math_Matrix_Quadratic(ByVal A(,) As Double, ByVal n As Integer) As Double(,)
        Dim S(n - 1, n - 1) As Double
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                S(i, j) = (A(i, j) + A(j, i)) / 2
            Next
        Next
        Dim values(,) As Double = Nothing, P(,) As Double = Nothing
        Math_Matrix_EigSym(S, n, 12, values, P)
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                A(i, j) = If(i = j, values(i, 0), 0)
            Next
        Next
        Return P
    End Function

    ' Scatter matrix of the samples in the rows: sum of (x - mean)ᵀ·(x - mean), one row and column
    ' per column of A. Returns its row count.
    Public Function Math_Matrix_Scatter(ByVal A(,) As Double, ByVal m As Integer, ByRef S(,) As Double) As Integer
        Dim n As Integer = A.Length \ m
        Dim mean(n - 1) As Double, R(n - 1, n - 1) As Double
        For j As Integer = 0 To n - 1
            For i As Integer = 0 To m - 1
                mean(j) += A(i, j) / m
            Next
        Next
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To n - 1
                For k As Integer = 0 To n - 1
                    R(j, k) += (A(i, j) - mean(j)) * (A(i, k) - mean(k))
                Next
            Next
        Next
        S = R
        Return n
    End Function

    ' Sum of the products of the elements taken k at a time (k = element count: their product);
    ' 0 when k is not between 1 and the element count.
    Public Function Math_MulSum(ByVal A(,) As Double, ByVal m As Integer, ByVal k As Integer) As Double
        If k < 1 OrElse k > A.Length Then Return 0
        Dim e(k) As Double, count As Integer = 0
        e(0) = 1
        For Each v As Double In A
            count += 1
            For j As Integer = Math.Min(count, k) To 1 Step -1
                e(j) += e(j - 1) * v
            Next
        Next
        Return e(k)
    End Function

    ' Elements above (isMax) or below both neighbours, in row-major order, as one row (possibly empty).
    Public Function Math_Matrix_PeakValue(ByVal A(,) As Double, ByVal m As Integer, ByVal isMax As Boolean) As Double(,)
        Dim data As New List(Of Double)
        For Each v As Double In A
            data.Add(If(isMax, v, -v))
        Next
        Dim peaks As New List(Of Double)
        For i As Integer = 1 To data.Count - 2
            If data(i) > data(i - 1) AndAlso data(i) > data(i + 1) Then peaks.Add(If(isMax, data(i), -data(i)))
        Next
        Dim R(0, peaks.Count - 1) As Double
        For i As Integer = 0 To peaks.Count - 1
            R(0, i) = peaks(i)
        Next
        Return R
    End Function

    Public Sub Math_Matrix_ValueMapping(ByRef A(,) As Double, ByVal m As Integer, ByVal up As Double, ByVal down As Double)
        MapValues(A, 0, m - 1, 0, A.Length \ m - 1, up, down)
    End Sub

    Public Sub Math_Matrix_ValueMappingCol(ByRef A(,) As Double, ByVal m As Integer, ByVal up As Double, ByVal down As Double)
        For j As Integer = 0 To A.Length \ m - 1
            MapValues(A, 0, m - 1, j, j, up, down)
        Next
    End Sub

    Public Sub Math_Matrix_ValueMappingRow(ByRef A(,) As Double, ByVal m As Integer, ByVal up As Double, ByVal down As Double)
        For i As Integer = 0 To m - 1
            MapValues(A, i, i, 0, A.Length \ m - 1, up, down)
        Next
    End Sub

    ' Maps the block rows r0..r1, columns c0..c1 linearly from [min, max] onto [down, up]; a block
    ' of equal values goes to down.
    Private Shared Sub MapValues(ByVal A(,) As Double, ByVal r0 As Integer, ByVal r1 As Integer, ByVal c0 As Integer, ByVal c1 As Integer, ByVal up As Double, ByVal down As Double)
        Dim low As Double = A(r0, c0), high As Double = A(r0, c0)
        For i As Integer = r0 To r1
            For j As Integer = c0 To c1
                low = Math.Min(low, A(i, j)) : high = Math.Max(high, A(i, j))
            Next
        Next
        Dim gain As Double = If(high > low, (up - down) / (high - low), 0)
        For i As Integer = r0 To r1
            For j As Integer = c0 To c1
                A(i, j) = down + (A(i, j) - low) * gain
            Next
        Next
    End Sub

    ' LU factorisation of the n×n matrix A with row pivoting, or row and column pivoting when full:
    ' P·A·Q = L·U packed in LU (L's multipliers below the diagonal, U on and above it). Row i of
    ' P·A·Q is row rowP(i) of A and column j is column colP(j); sign is the parity of the swaps.
    ' Rows more than band below the pivot are taken as zero (band = n - 1 for a dense matrix).
    ' False when a pivot is not above tol times the largest element.
    Private Shared Function FactorLU(ByVal A(,) As Double, ByVal n As Integer, ByVal full As Boolean, ByVal band As Integer, ByVal tol As Double, ByRef LU(,) As Double, ByRef rowP() As Integer, ByRef colP() As Integer, ByRef sign As Integer) As Boolean
        LU = CType(A.Clone, Double(,))
        ReDim rowP(n - 1), colP(n - 1)
        For i As Integer = 0 To n - 1
            rowP(i) = i : colP(i) = i
        Next
        sign = 1
        Dim limit As Double = tol * MaxAbs(A)
        For k As Integer = 0 To n - 1
            Dim last As Integer = Math.Min(n - 1, k + band), pr As Integer = k, pc As Integer = k
            For i As Integer = k To last
                For j As Integer = k To If(full, n - 1, k)
                    If Math.Abs(LU(i, j)) > Math.Abs(LU(pr, pc)) Then pr = i : pc = j
                Next
            Next
            If Math.Abs(LU(pr, pc)) <= limit Then Return False
            If pr <> k Then
                For j As Integer = 0 To n - 1
                    Dim t As Double = LU(k, j) : LU(k, j) = LU(pr, j) : LU(pr, j) = t
                Next
                Dim ti As Integer = rowP(k) : rowP(k) = rowP(pr) : rowP(pr) = ti
                sign = -sign
            End If
            If pc <> k Then
                For i As Integer = 0 To n - 1
                    Dim t As Double = LU(i, k) : LU(i, k) = LU(i, pc) : LU(i, pc) = t
                Next
                Dim ti As Integer = colP(k) : colP(k) = colP(pc) : colP(pc) = ti
                sign = -sign
            End If
            For i As Integer = k + 1 To last
                LU(i, k) /= LU(k, k)
                For j As Integer = k + 1 To n - 1
                    LU(i, j) -= LU(i, k) * LU(k, j)
                Next
            Next
        Next
        Return True
    End Function

    ' Solves A·X = B for every column of B with the factors of FactorLU.
    Private Shared Function SolveLU(ByVal LU(,) As Double, ByVal rowP() As Integer, ByVal colP() As Integer, ByVal B(,) As Double) As Double(,)
        Dim n As Integer = rowP.Length, p As Integer = B.GetLength(1)
        Dim X(n - 1, p - 1) As Double, y(n - 1) As Double
        For c As Integer = 0 To p - 1
            For i As Integer = 0 To n - 1
                y(i) = B(rowP(i), c)
                For j As Integer = 0 To i - 1
                    y(i) -= LU(i, j) * y(j)
                Next
            Next
            For i As Integer = n - 1 To 0 Step -1
                For j As Integer = i + 1 To n - 1
                    y(i) -= LU(i, j) * y(j)
                Next
                y(i) /= LU(i, i)
                X(colP(i), c) = y(i)
            Next
        Next
        Return X
    End Function

    Private Shared Function Determinant(ByVal A(,) As Double, ByVal n As Integer, ByVal full As Boolean) As Double
        Dim LU(,) As Double = Nothing, rowP() As Integer = Nothing, colP() As Integer = Nothing, sign As Integer
        If Not FactorLU(A, n, full, n - 1, ZeroTolerance, LU, rowP, colP, sign) Then Return 0
        Dim d As Double = sign
        For i As Integer = 0 To n - 1
            d *= LU(i, i)
        Next
        Return d
    End Function

    ' A·X = B for A with as many rows as B: Gaussian elimination when A is square and regular,
    ' the pseudo-inverse otherwise. Returns the row count of X (A's column count).
    Private Function LeftDivide(ByVal A(,) As Double, ByVal B(,) As Double, ByRef X(,) As Double) As Integer
        Dim m As Integer = A.GetLength(0), n As Integer = A.GetLength(1)
        If n <> m OrElse Not Math_Matrix_Gauss(A, m, B, m, X) Then
            Dim P(,) As Double = Nothing
            PseudoInverse(A, 0, P)
            X = Times(P, B)
        End If
        Return n
    End Function

    ' V·diag(1/s)·Uᵀ over the singular values above 10^-digits of the largest (digits below 1: the
    ' limit of SvdCore). Returns the row count of P, A's column count.
    Private Function PseudoInverse(ByVal A(,) As Double, ByVal digits As Integer, ByRef P(,) As Double) As Integer
        Dim m As Integer = A.GetLength(0), n As Integer = A.GetLength(1)
        Dim U(,) As Double = Nothing, s() As Double = Nothing, V(,) As Double = Nothing
        SvdCore(A, U, s, V)
        Dim limit As Double = If(digits > 0, 0.1 ^ digits * s(0), 0)
        Dim R(n - 1, m - 1) As Double
        For k As Integer = 0 To s.Length - 1
            If s(k) > limit Then
                For i As Integer = 0 To n - 1
                    For j As Integer = 0 To m - 1
                        R(i, j) += V(i, k) * U(j, k) / s(k)
                    Next
                Next
            End If
        Next
        P = R
        Return n
    End Function

    ' Gauss–Jordan reduction of A to reduced row echelon form R, taking the largest pivot in each of
    ' the first pivotCols columns; entries not above EchelonTolerance of A's largest element count
    ' as zero. Returns the rank, with pivots(i) the pivot column of row i.
    Private Shared Function RowEchelon(ByVal A(,) As Double, ByVal pivotCols As Integer, ByRef R(,) As Double, ByRef pivots() As Integer) As Integer
        Dim m As Integer = A.GetLength(0), n As Integer = A.GetLength(1)
        Dim limit As Double = EchelonTolerance * MaxAbs(A)
        R = CType(A.Clone, Double(,))
        ReDim pivots(pivotCols - 1)
        Dim rank As Integer = 0
        For c As Integer = 0 To pivotCols - 1
            If rank = m Then Exit For
            Dim p As Integer = rank
            For i As Integer = rank + 1 To m - 1
                If Math.Abs(R(i, c)) > Math.Abs(R(p, c)) Then p = i
            Next
            If Math.Abs(R(p, c)) <= limit Then Continue For
            For j As Integer = 0 To n - 1
                Dim t As Double = R(p, j) : R(p, j) = R(rank, j) : R(rank, j) = t
            Next
            Dim d As Double = R(rank, c)
            For j As Integer = 0 To n - 1
                R(rank, j) /= d
            Next
            For i As Integer = 0 To m - 1
                Dim f As Double = R(i, c)
                If i <> rank AndAlso f <> 0 Then
                    For j As Integer = 0 To n - 1
                        R(i, j) -= f * R(rank, j)
                    Next
                End If
            Next
            pivots(rank) = c
            rank += 1
        Next
        Return rank
    End Function

    ' Basis of the null space of A, one column per free unknown of the row echelon form (that unknown
    ' 1, the other free ones 0). Nothing when A has full column rank.
    Private Shared Function NullSpace(ByVal A(,) As Double) As Double(,)
        Dim n As Integer = A.GetLength(1)
        Dim R(,) As Double = Nothing, pivots() As Integer = Nothing
        Dim rank As Integer = RowEchelon(A, n, R, pivots)
        If rank = n Then Return Nothing
        Dim basis(n - 1, n - rank - 1) As Double, isPivot(n - 1) As Boolean, k As Integer = 0
        For i As Integer = 0 To rank - 1
            isPivot(pivots(i)) = True
        Next
        For f As Integer = 0 To n - 1
            If Not isPivot(f) Then
                basis(f, k) = 1
                For i As Integer = 0 To rank - 1
                    basis(pivots(i), k) = -R(i, f)
                Next
                k += 1
            End If
        Next
        Return basis
    End Function

    Private Shared Function MaxAbs(ByVal A(,) As Double) As Double
        Dim big As Double = 0
        For Each v As Double In A
            big = Math.Max(big, Math.Abs(v))
        Next
        Return big
    End Function

    ' Largest absolute row sum.
    Private Shared Function NormInf(ByVal A(,) As Double) As Double
        Dim big As Double = 0
        For i As Integer = 0 To A.GetLength(0) - 1
            Dim sum As Double = 0
            For j As Integer = 0 To A.GetLength(1) - 1
                sum += Math.Abs(A(i, j))
            Next
            big = Math.Max(big, sum)
        Next
        Return big
    End Function

    Private Shared Function Identity(ByVal n As Integer) As Double(,)
        Dim R(n - 1, n - 1) As Double
        For i As Integer = 0 To n - 1
            R(i, i) = 1
        Next
        Return R
    End Function

    ' Square and equal to its transpose within ZeroTolerance of the largest element.
    Private Shared Function IsSymmetric(ByVal A(,) As Double) As Boolean
        Dim n As Integer = A.GetLength(0)
        If A.GetLength(1) <> n Then Return False
        Dim limit As Double = ZeroTolerance * MaxAbs(A)
        For i As Integer = 0 To n - 1
            For j As Integer = i + 1 To n - 1
                If Math.Abs(A(i, j) - A(j, i)) > limit Then Return False
            Next
        Next
        Return True
    End Function

    Private Function Times(ByVal A(,) As Double, ByVal B(,) As Double) As Double(,)
        Dim C(,) As Double = Nothing
        Math_Matrix_Mul(A, B, B.GetLength(0), C)
        Return C
    End Function

    Private Function Transposed(ByVal A(,) As Double) As Double(,)
        Dim R(,) As Double = Nothing
        Math_Matrix_T(A, A.GetLength(1), R)
        Return R
    End Function
End Class
