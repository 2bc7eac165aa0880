Partial Public Class ClassMatrix
    ' Results unique only up to order or sign follow one rule here: eigenvalues and singular values
    ' by descending modulus, equal moduli by descending real part, then imaginary part (so a+bi
    ' comes before a-bi; polyroot relies on a zero eigenvalue coming last), and every eigenvector,
    ' singular vector or basis vector with its first non-negligible component positive
    ' (FirstIsNegative).

    ' Doolittle A = L·U without pivoting, L with a unit diagonal; False when a pivot is 0.
    Public Function Math_Matrix_LU(ByVal A(,) As Double, ByVal n As Short, ByRef L(,) As Double, ByRef U(,) As Double) As Boolean
        If A.Length <> n * n Then Return False
        Dim limit As Double = ZeroTolerance * MaxAbs(A)
        Dim Lr(,) As Double = Identity(n)
        Dim Ur(n - 1, n - 1) As Double
        For k As Integer = 0 To n - 1
            For j As Integer = k To n - 1
                Dim sum As Double = A(k, j)
                For t As Integer = 0 To k - 1
                    sum -= Lr(k, t) * Ur(t, j)
                Next
                Ur(k, j) = sum
            Next
            If Math.Abs(Ur(k, k)) <= limit Then Return False
            For i As Integer = k + 1 To n - 1
                Dim sum As Double = A(i, k)
                For t As Integer = 0 To k - 1
                    sum -= Lr(i, t) * Ur(t, k)
                Next
                Lr(i, k) = sum / Ur(k, k)
            Next
        Next
        L = Lr : U = Ur
        Return True
    End Function

    ' Crout A = L·U, U with a unit diagonal: the transpose of Doolittle's factors of Aᵀ.
    Public Function Math_Matrix_LU2(ByVal A(,) As Double, ByVal n As Integer, ByRef L(,) As Double, ByRef U(,) As Double) As Boolean
        Dim Lt(,) As Double = Nothing, Ut(,) As Double = Nothing
        If A.Length <> n * n OrElse Not Math_Matrix_LU(Transposed(A), CShort(n), Lt, Ut) Then Return False
        L = Transposed(Ut) : U = Transposed(Lt)
        Return True
    End Function

    ' Row pivoting, P·A = L·U; variant2 (lup2) gives the Crout form with U's diagonal 1.
    Public Function Math_Matrix_LUP(ByVal A(,) As Double, ByRef P(,) As Double, ByRef U(,) As Double, ByRef L(,) As Double, ByVal nUpper As Integer, ByVal variant2 As Boolean) As Boolean
        Dim Q(,) As Double = Nothing
        Return PivotedLU(A, nUpper + 1, False, variant2, P, Q, L, U)
    End Function

    ' Row and column pivoting, P·A·Q = L·U; variant2 (lupq2) as for LUP.
    Public Function Math_Matrix_LUPQ(ByVal A(,) As Double, ByRef P(,) As Double, ByRef Q(,) As Double, ByRef U(,) As Double, ByRef L(,) As Double, ByVal nUpper As Integer, ByVal variant2 As Boolean) As Boolean
        Return PivotedLU(A, nUpper + 1, True, variant2, P, Q, L, U)
    End Function

    ' Cholesky A = L·Lᵀ; False unless A is symmetric positive definite.
    Public Function Math_Matrix_LLt(ByVal A(,) As Double, ByRef L(,) As Double, ByVal flag As Boolean) As Boolean
        If Not IsSymmetric(A) Then Return False
        Dim n As Integer = A.GetLength(0)
        Dim R(n - 1, n - 1) As Double
        For j As Integer = 0 To n - 1
            Dim d As Double = A(j, j)
            For k As Integer = 0 To j - 1
                d -= R(j, k) * R(j, k)
            Next
            If d <= 0 Then Return False
            R(j, j) = Math.Sqrt(d)
            For i As Integer = j + 1 To n - 1
                Dim sum As Double = A(i, j)
                For k As Integer = 0 To j - 1
                    sum -= R(i, k) * R(j, k)
                Next
                R(i, j) = sum / R(j, j)
            Next
        Next
        L = R
        Return True
    End Function

    ' Gram–Schmidt QR of a square matrix; False when it is singular.
    Public Function Math_Matrix_QR(ByVal A(,) As Double, ByRef Q(,) As Double, ByRef R(,) As Double) As Boolean
        If A.GetLength(0) <> A.GetLength(1) Then Return False
        Return GramSchmidt(A, Q, R)
    End Function

    ' Householder QR of an m×c matrix: Q m×m orthogonal, R m×c upper triangular with a non-negative
    ' diagonal. n returns Q's row count m, rCols R's column count c.
    Public Function Math_Matrix_QR22(ByVal A(,) As Double, ByRef Q(,) As Double, ByRef R(,) As Double, ByRef n As Integer, ByRef rCols As Short) As Boolean
        Dim m As Integer = A.GetLength(0), c As Integer = A.GetLength(1)
        Dim Rr(,) As Double = CType(A.Clone, Double(,)), Qr(,) As Double = Identity(m)
        Dim v(m - 1) As Double
        For k As Integer = 0 To Math.Min(m - 1, c) - 1
            Dim norm As Double = 0
            For i As Integer = k To m - 1
                norm += Rr(i, k) * Rr(i, k)
            Next
            norm = Math.Sqrt(norm)
            If norm = 0 Then Continue For
            If Rr(k, k) > 0 Then norm = -norm
            Dim vv As Double = 0
            For i As Integer = k To m - 1
                v(i) = Rr(i, k)
                If i = k Then v(i) -= norm
                vv += v(i) * v(i)
            Next
            ' Rr = H·Rr and Qr = Qr·H with H = I - 2·v·vᵀ/(vᵀ·v).
            For j As Integer = k To c - 1
                Dim f As Double = 0
                For i As Integer = k To m - 1
                    f += v(i) * Rr(i, j)
                Next
                f *= 2 / vv
                For i As Integer = k To m - 1
                    Rr(i, j) -= f * v(i)
                Next
            Next
            For i As Integer = 0 To m - 1
                Dim f As Double = 0
                For j As Integer = k To m - 1
                    f += Qr(i, j) * v(j)
                Next
                f *= 2 / vv
                For j As Integer = k To m - 1
                    Qr(i, j) -= f * v(j)
                Next
            Next
            For i As Integer = k + 1 To m - 1
                Rr(i, k) = 0
            Next
        Next
        For k As Integer = 0 To Math.Min(m, c) - 1
            If Rr(k, k) < 0 Then
                NegateColumn(Qr, k)
                For j As Integer = k To c - 1
                    Rr(k, j) = -Rr(k, j)
                Next
            End If
        Next
        Q = Qr : R = Rr : n = m : rCols = CShort(c)
        Return True
    End Function

    ' Orthonormalised columns of A (modified Gram–Schmidt); False when they are dependent.
    Public Function Math_Matrix_Schmidt(ByVal A(,) As Double, ByRef Q(,) As Double) As Boolean
        Dim R(,) As Double = Nothing
        Return GramSchmidt(A, Q, R)
    End Function

    ' Orthonormal basis of the column space: the left singular vectors of the nonzero singular
    ' values. Returns its row count, 0 for a zero matrix.
    Public Function Math_Matrix_Orth(ByVal A(,) As Double, ByVal m As Integer, ByRef Q(,) As Double) As Integer
        Dim U(,) As Double = Nothing, s() As Double = Nothing, V(,) As Double = Nothing
        SvdCore(A, U, s, V)
        Dim r As Integer = 0
        Do While r < s.Length AndAlso s(r) > 0
            r += 1
        Loop
        If r = 0 Then Return 0
        Dim R1(m - 1, r - 1) As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To r - 1
                R1(i, j) = U(i, j)
            Next
        Next
        Q = R1
        Return m
    End Function

    ' Full-rank factorisation A = G·S: S the nonzero rows of A's reduced row echelon form, G the
    ' pivot columns of A. Returns the rank, the row count of S (a zero matrix gives G = 0, S = 0 of
    ' rank 1 so that the product still holds).
    Public Function Math_Matrix_SG(ByVal A(,) As Double, ByRef G(,) As Double, ByRef S(,) As Double) As Integer
        Dim m As Integer = A.GetLength(0), n As Integer = A.GetLength(1)
        Dim R(,) As Double = Nothing, pivots() As Integer = Nothing
        Dim rank As Integer = RowEchelon(A, n, R, pivots)
        Dim Gr(m - 1, Math.Max(rank, 1) - 1) As Double, Sr(Math.Max(rank, 1) - 1, n - 1) As Double
        For k As Integer = 0 To rank - 1
            For i As Integer = 0 To m - 1
                Gr(i, k) = A(i, pivots(k))
            Next
            For j As Integer = 0 To n - 1
                Sr(k, j) = R(k, j)
            Next
        Next
        G = Gr : S = Sr
        Return Math.Max(rank, 1)
    End Function

    ' Right polar decomposition A = U·R of an invertible matrix: from A = W·Σ·Vᵀ, U = W·Vᵀ
    ' orthogonal and R = V·Σ·Vᵀ positive definite.
    Public Function Math_Matrix_RU(ByVal A(,) As Double, ByVal n As Integer, ByRef R(,) As Double, ByRef U(,) As Double) As Boolean
        Dim W(,) As Double = Nothing, s() As Double = Nothing, V(,) As Double = Nothing
        If A.Length <> n * n Then Return False
        SvdCore(A, W, s, V)
        If s(n - 1) = 0 Then Return False
        U = Times(W, Transposed(V))
        R = Congruent(V, s)
        Return True
    End Function

    ' Left polar decomposition A = R·V: V = W·Vᵀ orthogonal and R = W·Σ·Wᵀ positive definite.
    Public Function Math_Matrix_VR(ByVal A(,) As Double, ByVal n As Integer, ByRef V(,) As Double, ByRef R(,) As Double) As Boolean
        Dim W(,) As Double = Nothing, s() As Double = Nothing, Vr(,) As Double = Nothing
        If A.Length <> n * n Then Return False
        SvdCore(A, W, s, Vr)
        If s(n - 1) = 0 Then Return False
        V = Times(W, Transposed(Vr))
        R = Congruent(W, s)
        Return True
    End Function

    Public Sub Math_Matrix_Hessenberg(ByVal A(,) As Double, ByVal n As Integer, ByRef H(,) As Double)
        H = ToHessenberg(A, n)
    End Sub

    ' Householder reduction of a symmetric matrix to symmetric tridiagonal form.
    Public Function Math_Matrix_SymTridMatrix(ByVal A(,) As Double, ByVal n As Short, ByVal flag As Boolean, ByRef T(,) As Double) As Boolean
        If A.Length <> n * n OrElse Not IsSymmetric(A) Then Return False
        Dim H(,) As Double = ToHessenberg(A, n)
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                If Math.Abs(i - j) > 1 Then H(i, j) = 0
            Next
            If i > 0 Then H(i - 1, i) = H(i, i - 1)
        Next
        T = H
        Return True
    End Function

    ' Real Schur form A = Q·T·Qᵀ: T quasi upper triangular, a 2×2 block per complex pair; entries not
    ' above 10^-digits of A's largest element are set to 0. False without convergence in maxIter
    ' QR steps.
    Public Function Math_Matrix_Schur(ByVal A(,) As Double, ByVal n As Integer, ByVal maxIter As Integer, ByVal digits As Double, ByRef T(,) As Double, ByVal flag As Boolean) As Boolean
        Dim H(,) As Double = ToHessenberg(A, n)
        Dim wr(n - 1), wi(n - 1) As Double
        If Not FrancisQR(H, n, maxIter, wr, wi) Then Return False
        Dim limit As Double = 0.1 ^ digits * MaxAbs(A)
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                If Math.Abs(H(i, j)) <= limit Then H(i, j) = 0
            Next
        Next
        T = H
        Return True
    End Function

    ' All eigenvalues of a general real matrix: balancing, Householder reduction to Hessenberg form
    ' (skipped when isHessenberg), Francis QR. ev is n×2, real part and imaginary part; parts not
    ' above 10^-digits of A's largest element become 0. False for a matrix that is not n×n or
    ' without convergence in maxIter QR steps.
    Public Function Math_Matrix_EigenValue(ByVal A(,) As Double, ByVal n As Integer, ByVal maxIter As Integer, ByVal digits As Integer, ByRef ev(,) As Double, ByVal isHessenberg As Boolean) As Boolean
        If n < 1 OrElse A.Length <> n * n Then Return False
        Dim H(,) As Double = CType(A.Clone, Double(,))
        Balance(H, n)
        If Not isHessenberg Then H = ToHessenberg(H, n)
        Dim wr(n - 1), wi(n - 1) As Double
        If Not FrancisQR(H, n, maxIter, wr, wi) Then Return False
        Dim limit As Double = 0.1 ^ digits * MaxAbs(A)
        For i As Integer = 0 To n - 1
            If Math.Abs(wr(i)) <= limit Then wr(i) = 0
            If Math.Abs(wi(i)) <= limit Then wi(i) = 0
        Next
        Dim order() As Integer = DescendingOrder(wr, wi)
        ReDim ev(n - 1, 1)
        For i As Integer = 0 To n - 1
            ev(i, 0) = wr(order(i)) : ev(i, 1) = wi(order(i))
        Next
        Return True
    End Function

    ' Symmetric eigenproblem by cyclic Jacobi rotations: values n×1 in the order above, vectors n×n
    ' with the unit eigenvectors as columns (vectors may be passed as Nothing). Values not above
    ' 10^-digits of A's largest element and vector components not above 10^-digits become 0. False
    ' unless A is a symmetric n×n matrix.
    Public Function Math_Matrix_EigSym(ByVal A(,) As Double, ByVal n As Integer, ByVal digits As Short, ByRef values(,) As Double, ByRef vectors(,) As Double) As Boolean
        If A.Length <> n * n OrElse Not IsSymmetric(A) Then Return False
        Dim S(,) As Double = CType(A.Clone, Double(,)), V(,) As Double = Identity(n)
        For sweep As Integer = 1 To 100
            Dim off As Double = 0
            For p As Integer = 0 To n - 2
                For q As Integer = p + 1 To n - 1
                    off += Math.Abs(S(p, q))
                Next
            Next
            If off = 0 Then Exit For
            For p As Integer = 0 To n - 2
                For q As Integer = p + 1 To n - 1
                    Dim g As Double = 100 * Math.Abs(S(p, q))
                    If sweep > 4 AndAlso Math.Abs(S(p, p)) + g = Math.Abs(S(p, p)) AndAlso Math.Abs(S(q, q)) + g = Math.Abs(S(q, q)) Then
                        S(p, q) = 0 : S(q, p) = 0
                    ElseIf S(p, q) <> 0 Then
                        Dim theta As Double = (S(q, q) - S(p, p)) / (2 * S(p, q))
                        Dim t As Double = 1 / (Math.Abs(theta) + Math.Sqrt(theta * theta + 1))
                        If theta < 0 Then t = -t
                        Dim c As Double = 1 / Math.Sqrt(t * t + 1)
                        RotateColumns(S, p, q, c, t * c)
                        RotateRows(S, p, q, c, t * c)
                        RotateColumns(V, p, q, c, t * c)
                        S(p, q) = 0 : S(q, p) = 0
                    End If
                Next
            Next
        Next
        Dim d(n - 1) As Double
        For i As Integer = 0 To n - 1
            d(i) = S(i, i)
        Next
        Dim order() As Integer = DescendingOrder(d, Nothing)
        Dim limit As Double = 0.1 ^ digits
        Dim scale As Double = MaxAbs(A)
        ReDim values(n - 1, 0)
        Dim R(n - 1, n - 1) As Double
        For k As Integer = 0 To n - 1
            values(k, 0) = If(Math.Abs(d(order(k))) <= limit * scale, 0, d(order(k)))
            Dim flip As Boolean = FirstIsNegative(V, order(k))
            For i As Integer = 0 To n - 1
                R(i, k) = If(flip, -V(i, order(k)), V(i, order(k)))
                If Math.Abs(R(i, k)) <= limit Then R(i, k) = 0
            Next
        Next
        vectors = R
        Return True
    End Function

    ' Unit eigenvectors of the eigenvalue lambda: the null space of A - lambda·I, one column per
    ' independent vector. False when lambda is not an eigenvalue.
    Public Function Math_Matrix_EigTor(ByVal A(,) As Double, ByVal n As Integer, ByVal lambda As Double, ByRef v(,) As Double) As Boolean
        Dim M(,) As Double = CType(A.Clone, Double(,))
        For i As Integer = 0 To n - 1
            M(i, i) -= lambda
        Next
        Dim basis(,) As Double = NullSpace(M)
        If basis Is Nothing Then Return False
        For k As Integer = 0 To basis.GetLength(1) - 1
            Dim norm As Double = 0
            For i As Integer = 0 To n - 1
                norm += basis(i, k) * basis(i, k)
            Next
            norm = Math.Sqrt(norm)
            If FirstIsNegative(basis, k) Then norm = -norm
            For i As Integer = 0 To n - 1
                basis(i, k) /= norm
            Next
        Next
        v = basis
        Return True
    End Function

    ' The nonzero singular values (as many as the rank) as a column, largest first; returns their
    ' count, 0 for a zero matrix.
    Public Function Math_Matrix_Svd(ByVal A(,) As Double, ByVal m As Integer, ByRef sv(,) As Double) As Integer
        Dim U(,) As Double = Nothing, s() As Double = Nothing, V(,) As Double = Nothing
        SvdCore(A, U, s, V)
        Dim r As Integer = 0
        Do While r < s.Length AndAlso s(r) > 0
            r += 1
        Loop
        If r = 0 Then Return 0
        ReDim sv(r - 1, 0)
        For k As Integer = 0 To r - 1
            sv(k, 0) = s(k)
        Next
        Return r
    End Function

    ' Full decomposition A = U·S·Vᵀ: U m×m, S m×n with the singular values on its diagonal, V n×n.
    Public Function Math_Matrix_SvdSplit(ByVal A(,) As Double, ByVal m As Integer, ByRef V(,) As Double, ByRef vRows As Short, ByRef S(,) As Double, ByRef sRows As Short, ByRef U(,) As Double, ByRef uRows As Short) As Boolean
        Dim n As Integer = A.GetLength(1)
        Dim s1() As Double = Nothing
        SvdCore(A, U, s1, V)
        ReDim S(m - 1, n - 1)
        For k As Integer = 0 To s1.Length - 1
            S(k, k) = s1(k)
        Next
        uRows = CShort(m) : sRows = CShort(m) : vRows = CShort(n)
        Return True
    End Function

    ' Rank of the sparse matrix given as triplets (value, 1-based column, 1-based row); eps is the
    ' count of decimal digits of Math_Matrix_Rank.
    Public Function Math_Matrix_Sparse_Rank(ByVal data() As Double, ByVal col() As Integer, ByVal row() As Integer, ByVal eps As Double, ByRef rank As Double) As Boolean
        Dim D(,) As Double = Nothing
        If Not SparseToDense(data, col, row, 0, D) Then Return False
        rank = Math_Matrix_Rank(D, CShort(eps))
        Return True
    End Function

    ' Gaussian elimination on the triplets as an n×n matrix, n = b's length; x is n×1.
    Public Function Math_Matrix_SparseSolveGauss(ByVal data() As Double, ByVal col() As Integer, ByVal row() As Integer, ByVal b() As Double, ByRef x(,) As Double) As Boolean
        Dim n As Integer = b.Length, D(,) As Double = Nothing
        If Not SparseToDense(data, col, row, n, D) Then Return False
        Dim B1(n - 1, 0) As Double
        For i As Integer = 0 To n - 1
            B1(i, 0) = b(i)
        Next
        Return Math_Matrix_Gauss(D, n, B1, n, x)
    End Function

    ' Variable-bandwidth (profile) storage of a symmetric positive definite matrix: row i keeps its
    ' elements from the first nonzero column up to the diagonal in a(addr(i) .. addr(i+1)-1), the
    ' addresses counted from addr(0). The solution of A·x = b replaces b; False when the storage
    ' does not fit or A is not positive definite.
    Public Function Math_Matrix_Sparse_var_bandwidth(ByVal a() As Double, ByVal addr() As Integer, ByVal b() As Double) As Boolean
        Dim n As Integer = addr.Length - 1
        If n < 1 OrElse b.Length <> n Then Return False
        Dim D(n - 1, n - 1) As Double, B1(n - 1, 0) As Double
        For i As Integer = 0 To n - 1
            Dim first As Integer = addr(i) - addr(0), count As Integer = addr(i + 1) - addr(i)
            If count < 1 OrElse count > i + 1 OrElse first + count > a.Length Then Return False
            For t As Integer = 0 To count - 1
                D(i, i - count + 1 + t) = a(first + t)
                D(i - count + 1 + t, i) = a(first + t)
            Next
            B1(i, 0) = b(i)
        Next
        Dim X(,) As Double = Nothing
        If Math_Matrix_Cholesky(D, B1, X) <> 1 Then Return False
        For i As Integer = 0 To n - 1
            b(i) = X(i, 0)
        Next
        Return True
    End Function

    ' Conjugate gradients from x = 0 for the symmetric positive definite sparse matrix in row form
    ' (see SparseTimes) until the residual is at most eps times |b|, or maxIter steps.
    Public Function SparseMatrixSolveConjugateGradient(ByVal vals(,) As Double, ByVal b(,) As Double, ByVal rowStart() As Integer, ByVal colIdx() As Integer, ByVal eps As Double, ByVal nUpper As Integer, ByVal maxIter As Integer) As Double(,)
        Dim n As Integer = nUpper + 1
        Dim x(n - 1, 0) As Double, r(n - 1) As Double, p(n - 1) As Double, rr As Double = 0
        For i As Integer = 0 To n - 1
            r(i) = b(i, 0) : p(i) = r(i) : rr += r(i) * r(i)
        Next
        Dim limit As Double = eps * Math.Sqrt(rr)
        For iteration As Integer = 1 To maxIter
            If Math.Sqrt(rr) <= limit Then Exit For
            Dim Ap() As Double = SparseTimes(vals, rowStart, colIdx, p, n)
            Dim pAp As Double = 0
            For i As Integer = 0 To n - 1
                pAp += p(i) * Ap(i)
            Next
            If pAp = 0 Then Exit For
            Dim alpha As Double = rr / pAp, rrNew As Double = 0
            For i As Integer = 0 To n - 1
                x(i, 0) += alpha * p(i)
                r(i) -= alpha * Ap(i)
                rrNew += r(i) * r(i)
            Next
            For i As Integer = 0 To n - 1
                p(i) = r(i) + rrNew / rr * p(i)
            Next
            rr = rrNew
        Next
        Return x
    End Function

    ' Dominant eigenvalue by the power method with the Rayleigh quotient, from the all-ones vector
    ' until the quotient changes by at most eps relatively, or maxIter steps; returns the unit
    ' eigenvector (n×1).
    Public Function SparseRayleighPowerEigValue(ByVal vals(,) As Double, ByVal rowStart() As Integer, ByVal colIdx() As Integer, ByVal eps As Double, ByVal nUpper As Integer, ByVal maxIter As Integer, ByRef eig As Double) As Double(,)
        Dim n As Integer = nUpper + 1
        Dim x(n - 1) As Double, lambda As Double = 0
        For i As Integer = 0 To n - 1
            x(i) = 1 / Math.Sqrt(n)
        Next
        For iteration As Integer = 1 To maxIter
            Dim y() As Double = SparseTimes(vals, rowStart, colIdx, x, n)
            Dim quotient As Double = 0, norm As Double = 0
            For i As Integer = 0 To n - 1
                quotient += x(i) * y(i) : norm += y(i) * y(i)
            Next
            norm = Math.Sqrt(norm)
            If norm = 0 Then lambda = 0 : Exit For
            For i As Integer = 0 To n - 1
                x(i) = y(i) / norm
            Next
            Dim done As Boolean = Math.Abs(quotient - lambda) <= eps * Math.Abs(quotient)
            lambda = quotient
            If done Then Exit For
        Next
        eig = lambda
        Dim R(n - 1, 0) As Double
        For i As Integer = 0 To n - 1
            R(i, 0) = x(i)
        Next
        If FirstIsNegative(R, 0) Then NegateColumn(R, 0)
        Return R
    End Function

    ' Singular value decomposition A = U·diag(s)·Vᵀ of the m×n matrix A by one-sided Jacobi
    ' rotations: U m×m and V n×n orthogonal, s the min(m, n) singular values in descending order,
    ' those not above max(m, n)·eps·s(0) set to 0. Each column of V follows the sign rule and its
    ' column of U goes with it; U's columns beyond n follow the rule themselves.
    Private Sub SvdCore(ByVal A(,) As Double, ByRef U(,) As Double, ByRef s() As Double, ByRef V(,) As Double)
        Dim m As Integer = A.GetLength(0), n As Integer = A.GetLength(1)
        If m < n Then
            SvdCore(Transposed(A), V, s, U)
        Else
            Dim W(,) As Double = CType(A.Clone, Double(,))
            Dim J(,) As Double = Identity(n)
            For sweep As Integer = 1 To 60
                Dim rotated As Boolean = False
                For p As Integer = 0 To n - 2
                    For q As Integer = p + 1 To n - 1
                        Dim alpha As Double = 0, beta As Double = 0, gamma As Double = 0
                        For i As Integer = 0 To m - 1
                            alpha += W(i, p) * W(i, p) : beta += W(i, q) * W(i, q) : gamma += W(i, p) * W(i, q)
                        Next
                        If Math.Abs(gamma) > 0.000000000000001 * Math.Sqrt(alpha * beta) Then
                            rotated = True
                            Dim zeta As Double = (beta - alpha) / (2 * gamma)
                            Dim t As Double = 1 / (Math.Abs(zeta) + Math.Sqrt(1 + zeta * zeta))
                            If zeta < 0 Then t = -t
                            Dim c As Double = 1 / Math.Sqrt(1 + t * t)
                            RotateColumns(W, p, q, c, c * t)
                            RotateColumns(J, p, q, c, c * t)
                        End If
                    Next
                Next
                If Not rotated Then Exit For
            Next
            Dim norms(n - 1) As Double
            For k As Integer = 0 To n - 1
                For i As Integer = 0 To m - 1
                    norms(k) += W(i, k) * W(i, k)
                Next
                norms(k) = Math.Sqrt(norms(k))
            Next
            Dim order() As Integer = DescendingOrder(norms, Nothing)
            Dim limit As Double = m * 2.2204460492503131E-16 * norms(order(0))
            ReDim s(n - 1), U(m - 1, m - 1), V(n - 1, n - 1)
            Dim r As Integer = 0
            For k As Integer = 0 To n - 1
                For i As Integer = 0 To n - 1
                    V(i, k) = J(i, order(k))
                Next
                s(k) = norms(order(k))
                If s(k) > limit Then
                    For i As Integer = 0 To m - 1
                        U(i, k) = W(i, order(k)) / s(k)
                    Next
                    r = k + 1
                Else
                    s(k) = 0
                End If
            Next
            CompleteBasis(U, r)
        End If
        For k As Integer = 0 To n - 1
            If FirstIsNegative(V, k) Then
                NegateColumn(V, k)
                If k < m Then NegateColumn(U, k)
            End If
        Next
        For k As Integer = n To m - 1
            If FirstIsNegative(U, k) Then NegateColumn(U, k)
        Next
    End Sub

    ' Fills columns r.. of U (whose first r columns are orthonormal) with unit vectors orthogonalised
    ' against the columns before them.
    Private Shared Sub CompleteBasis(ByVal U(,) As Double, ByVal r As Integer)
        Dim m As Integer = U.GetLength(0), e As Integer = 0
        For k As Integer = r To m - 1
            Dim norm As Double = 0
            Do While norm <= 0.000001
                For i As Integer = 0 To m - 1
                    U(i, k) = If(i = e, 1, 0)
                Next
                e += 1
                For pass As Integer = 1 To 2
                    For j As Integer = 0 To k - 1
                        Dim d As Double = 0
                        For i As Integer = 0 To m - 1
                            d += U(i, j) * U(i, k)
                        Next
                        For i As Integer = 0 To m - 1
                            U(i, k) -= d * U(i, j)
                        Next
                    Next
                Next
                norm = 0
                For i As Integer = 0 To m - 1
                    norm += U(i, k) * U(i, k)
                Next
                norm = Math.Sqrt(norm)
            Loop
            For i As Integer = 0 To m - 1
                U(i, k) /= norm
            Next
        Next
    End Sub

    ' Shared work of LUP and LUPQ: P and Q as permutation matrices, L unit lower and U upper, or
    ' with variant2 the diagonal moved from U into L.
    Private Shared Function PivotedLU(ByVal A(,) As Double, ByVal n As Integer, ByVal full As Boolean, ByVal variant2 As Boolean, ByRef P(,) As Double, ByRef Q(,) As Double, ByRef L(,) As Double, ByRef U(,) As Double) As Boolean
        Dim LU(,) As Double = Nothing, rowP() As Integer = Nothing, colP() As Integer = Nothing, sign As Integer
        If A.Length <> n * n OrElse Not FactorLU(A, n, full, n - 1, ZeroTolerance, LU, rowP, colP, sign) Then Return False
        ReDim P(n - 1, n - 1), Q(n - 1, n - 1), L(n - 1, n - 1), U(n - 1, n - 1)
        For i As Integer = 0 To n - 1
            P(i, rowP(i)) = 1
            Q(colP(i), i) = 1
            Dim d As Double = If(variant2, LU(i, i), 1)
            L(i, i) = d
            For j As Integer = 0 To n - 1
                If j < i Then L(i, j) = LU(i, j) * If(variant2, LU(j, j), 1)
                If j >= i Then U(i, j) = LU(i, j) / d
            Next
        Next
        Return True
    End Function

    ' Modified Gram–Schmidt: Q (m×n) with orthonormal columns and R (n×n) upper triangular with a
    ' positive diagonal, A = Q·R. False when a column depends on the ones before it.
    Private Shared Function GramSchmidt(ByVal A(,) As Double, ByRef Q(,) As Double, ByRef R(,) As Double) As Boolean
        Dim m As Integer = A.GetLength(0), n As Integer = A.GetLength(1)
        Dim limit As Double = ZeroTolerance * MaxAbs(A)
        Dim Qr(,) As Double = CType(A.Clone, Double(,))
        Dim Rr(n - 1, n - 1) As Double
        For k As Integer = 0 To n - 1
            Dim norm As Double = 0
            For i As Integer = 0 To m - 1
                norm += Qr(i, k) * Qr(i, k)
            Next
            norm = Math.Sqrt(norm)
            If norm <= limit Then Return False
            Rr(k, k) = norm
            For i As Integer = 0 To m - 1
                Qr(i, k) /= norm
            Next
            For j As Integer = k + 1 To n - 1
                Dim d As Double = 0
                For i As Integer = 0 To m - 1
                    d += Qr(i, k) * Qr(i, j)
                Next
                Rr(k, j) = d
                For i As Integer = 0 To m - 1
                    Qr(i, j) -= d * Qr(i, k)
                Next
            Next
        Next
        Q = Qr : R = Rr
        Return True
    End Function

    ' Householder similarity reduction to upper Hessenberg form, zeros below the subdiagonal.
    Private Shared Function ToHessenberg(ByVal A(,) As Double, ByVal n As Integer) As Double(,)
        Dim H(,) As Double = CType(A.Clone, Double(,))
        Dim v(n - 1) As Double
        For k As Integer = 0 To n - 3
            Dim norm As Double = 0
            For i As Integer = k + 1 To n - 1
                norm += H(i, k) * H(i, k)
            Next
            norm = Math.Sqrt(norm)
            If norm = 0 Then Continue For
            If H(k + 1, k) > 0 Then norm = -norm
            Dim vv As Double = 0
            For i As Integer = k + 1 To n - 1
                v(i) = H(i, k)
                If i = k + 1 Then v(i) -= norm
                vv += v(i) * v(i)
            Next
            ' H = P·H·P with P = I - 2·v·vᵀ/(vᵀ·v), v zero above k + 1.
            For j As Integer = 0 To n - 1
                Dim f As Double = 0
                For i As Integer = k + 1 To n - 1
                    f += v(i) * H(i, j)
                Next
                f *= 2 / vv
                For i As Integer = k + 1 To n - 1
                    H(i, j) -= f * v(i)
                Next
            Next
            For i As Integer = 0 To n - 1
                Dim f As Double = 0
                For j As Integer = k + 1 To n - 1
                    f += H(i, j) * v(j)
                Next
                f *= 2 / vv
                For j As Integer = k + 1 To n - 1
                    H(i, j) -= f * v(j)
                Next
            Next
            For i As Integer = k + 2 To n - 1
                H(i, k) = 0
            Next
        Next
        Return H
    End Function

    ' Diagonal similarity (powers of 2) that evens out row and column norms before the QR iteration.
    Private Shared Sub Balance(ByVal A(,) As Double, ByVal n As Integer)
        Dim done As Boolean = False
        Do While Not done
            done = True
            For i As Integer = 0 To n - 1
                Dim c As Double = 0, r As Double = 0
                For j As Integer = 0 To n - 1
                    If j <> i Then c += Math.Abs(A(j, i)) : r += Math.Abs(A(i, j))
                Next
                If c <> 0 AndAlso r <> 0 Then
                    Dim f As Double = 1, s As Double = c + r
                    Do While c < r / 2
                        f *= 2 : c *= 4
                    Loop
                    Do While c > r * 2
                        f /= 2 : c /= 4
                    Loop
                    If (c + r) / f < 0.95 * s Then
                        done = False
                        For j As Integer = 0 To n - 1
                            A(i, j) /= f
                            A(j, i) *= f
                        Next
                    End If
                End If
            Next
        Loop
    End Sub

    ' Francis double-shift QR iteration on the upper Hessenberg matrix H, applied to the whole matrix
    ' so that H ends in real Schur form (a real pair's 2×2 block is turned triangular by a rotation).
    ' wr and wi receive the eigenvalues. False after maxIter QR steps without convergence.
    Private Shared Function FrancisQR(ByVal H(,) As Double, ByVal n As Integer, ByVal maxIter As Integer, ByVal wr() As Double, ByVal wi() As Double) As Boolean
        Dim anorm As Double = 0
        For i As Integer = 0 To n - 1
            For j As Integer = Math.Max(i - 1, 0) To n - 1
                anorm += Math.Abs(H(i, j))
            Next
        Next
        Dim nn As Integer = n - 1, its As Integer = 0, total As Integer = 0, l, m As Integer
        Dim p, q, r, s, u, v, w, x, y, z As Double
        Do While nn >= 0
            ' l: start of the active block, after the last negligible subdiagonal element.
            For l = nn To 1 Step -1
                s = Math.Abs(H(l - 1, l - 1)) + Math.Abs(H(l, l))
                If s = 0 Then s = anorm
                If Math.Abs(H(l, l - 1)) + s = s Then
                    H(l, l - 1) = 0
                    Exit For
                End If
            Next
            x = H(nn, nn)
            If l = nn Then
                wr(nn) = x : wi(nn) = 0
                nn -= 1 : its = 0
            ElseIf l = nn - 1 Then
                y = H(nn - 1, nn - 1)
                w = H(nn, nn - 1) * H(nn - 1, nn)
                p = 0.5 * (y - x) : q = p * p + w : z = Math.Sqrt(Math.Abs(q))
                If q >= 0 Then
                    z = p + If(p >= 0, z, -z)
                    wr(nn - 1) = x + z : wr(nn) = wr(nn - 1)
                    If z <> 0 Then wr(nn) = x - w / z
                    wi(nn - 1) = 0 : wi(nn) = 0
                    ' Rotation through the block's eigenvector (z, H(nn, nn-1)) for wr(nn - 1).
                    x = H(nn, nn - 1)
                    s = Math.Abs(x) + Math.Abs(z)
                    p = x / s : q = z / s : r = Math.Sqrt(p * p + q * q) : p /= r : q /= r
                    For j As Integer = nn - 1 To n - 1
                        z = H(nn - 1, j) : H(nn - 1, j) = q * z + p * H(nn, j) : H(nn, j) = q * H(nn, j) - p * z
                    Next
                    For i As Integer = 0 To nn
                        z = H(i, nn - 1) : H(i, nn - 1) = q * z + p * H(i, nn) : H(i, nn) = q * H(i, nn) - p * z
                    Next
                    H(nn, nn - 1) = 0
                Else
                    wr(nn - 1) = x + p : wr(nn) = x + p
                    wi(nn - 1) = z : wi(nn) = -z
                End If
                nn -= 2 : its = 0
            Else
                If total >= maxIter Then Return False
                y = H(nn - 1, nn - 1)
                w = H(nn, nn - 1) * H(nn - 1, nn)
                If its = 10 OrElse its = 20 Then
                    ' Exceptional shift against cycling.
                    s = Math.Abs(H(nn, nn - 1)) + Math.Abs(H(nn - 1, nn - 2))
                    x += 0.75 * s : y = x : w = -0.4375 * s * s
                End If
                its += 1 : total += 1
                ' m: where two consecutive small subdiagonal elements let the double step start.
                For m = nn - 2 To l Step -1
                    z = H(m, m) : r = x - z : s = y - z
                    p = (r * s - w) / H(m + 1, m) + H(m, m + 1)
                    q = H(m + 1, m + 1) - z - r - s
                    r = H(m + 2, m + 1)
                    s = Math.Abs(p) + Math.Abs(q) + Math.Abs(r)
                    p /= s : q /= s : r /= s
                    If m = l Then Exit For
                    u = Math.Abs(H(m, m - 1)) * (Math.Abs(q) + Math.Abs(r))
                    v = Math.Abs(p) * (Math.Abs(H(m - 1, m - 1)) + Math.Abs(z) + Math.Abs(H(m + 1, m + 1)))
                    If u + v = v Then Exit For
                Next
                For i As Integer = m + 2 To nn
                    H(i, i - 2) = 0
                    If i <> m + 2 Then H(i, i - 3) = 0
                Next
                For k As Integer = m To nn - 1
                    If k <> m Then
                        p = H(k, k - 1) : q = H(k + 1, k - 1) : r = 0
                        If k <> nn - 1 Then r = H(k + 2, k - 1)
                        x = Math.Abs(p) + Math.Abs(q) + Math.Abs(r)
                        If x <> 0 Then p /= x : q /= x : r /= x
                    End If
                    s = Math.Sqrt(p * p + q * q + r * r)
                    If p < 0 Then s = -s
                    If s <> 0 Then
                        If k = m Then
                            If l <> m Then H(k, k - 1) = -H(k, k - 1)
                        Else
                            H(k, k - 1) = -s * x
                        End If
                        p += s : x = p / s : y = q / s : z = r / s : q /= p : r /= p
                        For j As Integer = k To n - 1
                            p = H(k, j) + q * H(k + 1, j)
                            If k <> nn - 1 Then
                                p += r * H(k + 2, j) : H(k + 2, j) -= p * z
                            End If
                            H(k + 1, j) -= p * y : H(k, j) -= p * x
                        Next
                        For i As Integer = 0 To Math.Min(nn, k + 3)
                            p = x * H(i, k) + y * H(i, k + 1)
                            If k <> nn - 1 Then
                                p += z * H(i, k + 2) : H(i, k + 2) -= p * r
                            End If
                            H(i, k + 1) -= p * q : H(i, k) -= p
                        Next
                    End If
                Next
            End If
        Loop
        ' What is left below the subdiagonal is the remains of the bulges.
        For i As Integer = 2 To n - 1
            For j As Integer = 0 To i - 2
                H(i, j) = 0
            Next
        Next
        Return True
    End Function

    ' Indices of the values re + i·im (im may be Nothing) in the order of the rule above; moduli
    ' within 1e-12 of each other count as equal.
    Private Shared Function DescendingOrder(ByVal re() As Double, ByVal im() As Double) As Integer()
        Dim n As Integer = re.Length
        Dim order(n - 1) As Integer, modulus(n - 1) As Double, imag(n - 1) As Double
        For i As Integer = 0 To n - 1
            If im IsNot Nothing Then imag(i) = im(i)
            modulus(i) = Math.Sqrt(re(i) * re(i) + imag(i) * imag(i))
        Next
        For i As Integer = 0 To n - 1
            Dim j As Integer = i - 1
            Do While j >= 0
                Dim a As Integer = order(j)
                Dim before As Boolean
                If Math.Abs(modulus(a) - modulus(i)) > 0.000000000001 * Math.Max(modulus(a), modulus(i)) Then
                    before = modulus(a) > modulus(i)
                Else
                    before = re(a) > re(i) OrElse (re(a) = re(i) AndAlso imag(a) >= imag(i))
                End If
                If before Then Exit Do
                order(j + 1) = a
                j -= 1
            Loop
            order(j + 1) = i
        Next
        Return order
    End Function

    ' The sign rule: true when the first component above 1e-10 of the column's largest is negative.
    Private Shared Function FirstIsNegative(ByVal V(,) As Double, ByVal k As Integer) As Boolean
        Dim big As Double = 0
        For i As Integer = 0 To V.GetLength(0) - 1
            big = Math.Max(big, Math.Abs(V(i, k)))
        Next
        For i As Integer = 0 To V.GetLength(0) - 1
            If Math.Abs(V(i, k)) > 0.0000000001 * big Then Return V(i, k) < 0
        Next
        Return False
    End Function

    Private Shared Sub NegateColumn(ByVal V(,) As Double, ByVal k As Integer)
        For i As Integer = 0 To V.GetLength(0) - 1
            V(i, k) = -V(i, k)
        Next
    End Sub

    ' Columns p and q of M become c·p - s·q and s·p + c·q.
    Private Shared Sub RotateColumns(ByVal M(,) As Double, ByVal p As Integer, ByVal q As Integer, ByVal c As Double, ByVal s As Double)
        For i As Integer = 0 To M.GetLength(0) - 1
            Dim a As Double = M(i, p), b As Double = M(i, q)
            M(i, p) = c * a - s * b : M(i, q) = s * a + c * b
        Next
    End Sub

    Private Shared Sub RotateRows(ByVal M(,) As Double, ByVal p As Integer, ByVal q As Integer, ByVal c As Double, ByVal s As Double)
        For j As Integer = 0 To M.GetLength(1) - 1
            Dim a As Double = M(p, j), b As Double = M(q, j)
            M(p, j) = c * a - s * b : M(q, j) = s * a + c * b
        Next
    End Sub

    ' X·diag(s)·Xᵀ.
    Private Shared Function Congruent(ByVal X(,) As Double, ByVal s() As Double) As Double(,)
        Dim n As Integer = X.GetLength(0)
        Dim R(n - 1, n - 1) As Double
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                For k As Integer = 0 To s.Length - 1
                    R(i, j) += X(i, k) * s(k) * X(j, k)
                Next
            Next
        Next
        Return R
    End Function

    ' Sparse triplets (value, 1-based column, 1-based row) as a dense matrix, duplicates added; the
    ' size is n×n, or for n = 0 the largest row by the largest column. False when the three lengths
    ' differ or an index is out of range.
    Private Shared Function SparseToDense(ByVal data() As Double, ByVal col() As Integer, ByVal row() As Integer, ByVal n As Integer, ByRef D(,) As Double) As Boolean
        If col.Length <> data.Length OrElse row.Length <> data.Length Then Return False
        Dim rows As Integer = n, cols As Integer = n
        If n = 0 Then
            For k As Integer = 0 To data.Length - 1
                rows = Math.Max(rows, row(k)) : cols = Math.Max(cols, col(k))
            Next
        End If
        ReDim D(rows - 1, cols - 1)
        For k As Integer = 0 To data.Length - 1
            If row(k) < 1 OrElse row(k) > rows OrElse col(k) < 1 OrElse col(k) > cols Then Return False
            D(row(k) - 1, col(k) - 1) += data(k)
        Next
        Return True
    End Function

    ' y = A·x for the sparse matrix given row by row: row i holds the entries rowStart(i) up to the
    ' next row's start (the last row up to the end), with values vals(t, 0) in 0-based columns
    ' colIdx(t).
    Private Shared Function SparseTimes(ByVal vals(,) As Double, ByVal rowStart() As Integer, ByVal colIdx() As Integer, ByVal x() As Double, ByVal n As Integer) As Double()
        Dim y(n - 1) As Double
        For i As Integer = 0 To Math.Min(rowStart.Length, n) - 1
            Dim last As Integer = If(i + 1 < rowStart.Length, rowStart(i + 1), colIdx.Length) - 1
            For t As Integer = rowStart(i) To last
                y(i) += vals(t, 0) * x(colIdx(t))
            Next
        Next
        Return y
    End Function
End Class
