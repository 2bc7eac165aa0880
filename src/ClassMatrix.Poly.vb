Partial Public Class ClassMatrix
    ' Polynomials are 1 x n rows, highest power first. The private routines below work on plain
    ' Double() arrays in the same order.

    ''' <summary>Product of two polynomials into C (1 x n); returns the coefficient count.</summary>
    Public Function Math_Matrix_PolyMul(ByVal A(,) As Double, ByVal B(,) As Double, ByRef C(,) As Double) As Integer
        Dim pa() As Double = PolyFromMatrix(A), pb() As Double = PolyFromMatrix(B)
        Dim pc(pa.Length + pb.Length - 2) As Double, i, j As Integer
        For i = 0 To pa.Length - 1
            For j = 0 To pb.Length - 1
                pc(i + j) += pa(i) * pb(j)
            Next
        Next
        C = PolyToMatrix(pc)
        Return pc.Length
    End Function

    ''' <summary>
    ''' Quotient of A/B into Q and remainder into R, both rounded to digits decimals; returns the
    ''' coefficient count of Q, 0 when B is the zero polynomial.
    ''' </summary>
    Public Function Math_Matrix_PolyDiv(ByVal A(,) As Double, ByVal B(,) As Double, ByRef R(,) As Double, ByRef Q(,) As Double, ByVal digits As Integer) As Integer
        Dim q_() As Double = Nothing, r_() As Double
        r_ = PolyRemainder(PolyFromMatrix(A), PolyFromMatrix(B), q_, 0)
        If r_ Is Nothing Then Q = PolyToMatrix({0.0}) : R = Q : Return 0
        Q = PolyToMatrix(PolyRound(q_, digits))
        R = PolyToMatrix(PolyRound(r_, digits))
        Return Q.Length
    End Function

    ''' <summary>Remainder of A/B, rounded to digits decimals; returns its coefficient count, 0 for a zero B.</summary>
    Public Function Math_Matrix_PolyMod(ByVal A(,) As Double, ByVal B(,) As Double, ByRef R(,) As Double, ByVal digits As Integer) As Integer
        Dim Q(,) As Double = Nothing
        If Math_Matrix_PolyDiv(A, B, R, Q, digits) = 0 Then Return 0
        Return R.Length
    End Function

    ''' <summary>
    ''' Greatest common factor of A (nA coefficients) and B (nB coefficients) by Euclid's
    ''' algorithm, made monic and rounded to digits decimals; returns its coefficient count.
    ''' </summary>
    Public Function Math_Matrix_PolyGCF(ByVal A(,) As Double, ByVal nA As Integer, ByVal B(,) As Double, ByVal nB As Integer, ByRef G(,) As Double, ByVal digits As Integer) As Integer
        Dim pa() As Double = PolyFromMatrix(A), pb() As Double = PolyFromMatrix(B)
        ReDim Preserve pa(nA - 1) : ReDim Preserve pb(nB - 1)
        Dim g_() As Double = PolyGcd(PolyTrim(pa, 0), PolyTrim(pb, 0))
        If g_ Is Nothing Then g_ = {0.0}
        G = PolyToMatrix(PolyRound(g_, digits))
        Return G.Length
    End Function

    ''' <summary>
    ''' Factors a monic polynomial over the reals. linear (2 x k) gets c of each factor (x+c) in
    ''' row 0 and its multiplicity in row 1; quad (3 x k) gets b and c of each factor (x^2+b*x+c)
    ''' in rows 0 and 1 and its multiplicity in row 2. Returns 1 when only linear factors exist,
    ''' -1 when only quadratic ones, 0 for both and 2 on failure.
    ''' </summary>
    Public Function Math_Matrix_PolyRoots(ByVal A(,) As Double, ByRef linear(,) As Double, ByRef quad(,) As Double) As Short
        Dim f As List(Of Double()) = PolyRealFactors(PolyFromMatrix(A))
        If f Is Nothing Then Return 2
        Dim nl, nq As Integer
        For Each t As Double() In f
            If t(0) = 0 AndAlso t(1) <> 0 Then nl += 1 Else If t(0) <> 0 Then nq += 1
        Next
        If nl > 0 Then ReDim linear(1, nl - 1)
        If nq > 0 Then ReDim quad(2, nq - 1)
        nl = 0 : nq = 0
        For Each t As Double() In f
            If t(0) = 0 AndAlso t(1) <> 0 Then
                linear(0, nl) = t(2) : linear(1, nl) = t(3) : nl += 1
            ElseIf t(0) <> 0 Then
                quad(0, nq) = t(1) : quad(1, nq) = t(2) : quad(2, nq) = t(3) : nq += 1
            End If
        Next
        If nl > 0 And nq > 0 Then Return 0
        If nl > 0 Then Return 1
        If nq > 0 Then Return -1
        Return 2
    End Function

    ''' <summary>
    ''' Real factorisation of the first n coefficients of A: F gets one row (a2, a1, a0, exponent)
    ''' per factor a2*x^2+a1*x+a0, with a constant row first when the leading coefficient is not
    ''' 1. Returns the row count, 0 on error.
    ''' </summary>
    Public Function Math_Matrix_PolyFactor(ByVal A(,) As Double, ByVal n As Integer, ByRef F(,) As Double) As Integer
        Dim p() As Double = PolyFromMatrix(A)
        ReDim Preserve p(n - 1)
        Dim f_ As List(Of Double()) = PolyRealFactors(PolyTrim(p, 0))
        If f_ Is Nothing OrElse f_.Count = 0 Then Return 0
        ReDim F(f_.Count - 1, 3)
        For i As Integer = 0 To f_.Count - 1
            For j As Integer = 0 To 3
                F(i, j) = f_(i)(j)
            Next
        Next
        Return f_.Count
    End Function

    ''' <summary>
    ''' Command polyfactors(A): factorises like Math_Matrix_PolyFactor and prints the polynomial
    ''' and its factors in the console, because the caller prints nothing.
    ''' </summary>
    Public Function Math_Matrix_PolyFactor2(ByVal A(,) As Double, ByVal n As Integer, ByRef F(,) As Double) As Integer
        Dim k As Integer = Math_Matrix_PolyFactor(A, n, F)
        If k = 0 Then My.Forms.FormNumber.DispContant("运算出错.") : Return 0
        Dim s As String = "", t As String
        For i As Integer = 0 To k - 1
            t = PolyText({F(i, 0), F(i, 1), F(i, 2)}, "x")
            If F(i, 0) <> 0 Or F(i, 1) <> 0 Then t = "(" + t + ")"
            If F(i, 3) <> 1 Then t += "^" + F(i, 3).ToString
            s += t + "*"
        Next
        Dim p() As Double = PolyFromMatrix(A)
        ReDim Preserve p(n - 1)
        My.Forms.FormNumber.DispContant(PolyText(p, "x") + vbCrLf + "=" + Mid(s, 1, s.Length - 1))
        Return k
    End Function

    ''' <summary>
    ''' Number of distinct real roots of A greater than x, from the sign changes of its Sturm
    ''' sequence at x and at +infinity; -1 for a zero polynomial.
    ''' </summary>
    Public Function Math_Matrix_PolySturm(ByVal A(,) As Double, ByVal x As Double) As Integer
        Dim p() As Double = PolyTrim(PolyFromMatrix(A), 0)
        If p Is Nothing Then Return -1
        Dim seq As New List(Of Double())
        seq.Add(p)
        Dim d() As Double = PolyDerivative(p), q() As Double = Nothing, r() As Double
        Do While d IsNot Nothing
            seq.Add(d)
            r = PolyRemainder(seq(seq.Count - 2), d, q, 0.000000001)
            If r Is Nothing Then Exit Do
            For i As Integer = 0 To r.Length - 1
                r(i) = -r(i)
            Next
            d = r
        Loop
        Dim atX, atInf As Integer, lastX, lastInf, v As Double
        For Each s As Double() In seq
            v = PolyValue(s, x)
            If v <> 0 Then
                If lastX <> 0 And Math.Sign(v) <> Math.Sign(lastX) Then atX += 1
                lastX = v
            End If
            If lastInf <> 0 And Math.Sign(s(0)) <> Math.Sign(lastInf) Then atInf += 1
            lastInf = s(0)
        Next
        Return atX - atInf
    End Function

    ''' <summary>
    ''' Polynomial of degree n of the family named by type (1 laguerre, 2 legendre, 3 chebyshev
    ''' T, 4 hermite, 5 chebyshev U, 6 fibonacci, 7 bernoulli, 8 lucas, 9 spread, 10 touchard,
    ''' 11 pell, 12 rook, 13 euler, 20 bell, 21 bessel, 17 gegenbauer, 18 dickson D, 19 dickson
    ''' E, -1 generalized laguerre; r is the parameter of the last four). evaluate=False returns
    ''' its text in x; evaluate=True replaces x by the value at x and returns it as text. "" for
    ''' an unknown type or a negative n.
    ''' </summary>
    Public Function GetPoly(ByVal n As Integer, ByVal r As Double, ByVal type As String, ByRef x As Double, ByVal evaluate As Boolean) As String
        Dim c() As Double = PolyFamily(n, r, type)
        If c Is Nothing Then Return ""
        Array.Reverse(c)
        If Not evaluate Then Return PolyText(c, "x")
        x = PolyValue(c, x)
        Return x.ToString
    End Function

    ''' <summary>Coefficients of the Legendre polynomial P_n, index = power.</summary>
    Public Function LegendrePoly(ByVal n As Integer) As Double()
        Return PolyFamily(n, 1, "2")
    End Function

    ''' <summary>
    ''' Lagrange polynomial through the points (x, y) evaluated at every element of z (mz rows);
    ''' r has z's shape. Returns mz, or 0 when x and y differ in shape, there are fewer than 2
    ''' points or two x are equal.
    ''' </summary>
    Public Function Math_Matrix_LagrangeInterplation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal my As Integer, ByVal z(,) As Double, ByVal mz As Integer, ByRef r(,) As Double) As Integer
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y)
        If mx <> my Or xs.Length <> ys.Length Or xs.Length < 2 Then Return 0
        Array.Sort(xs, ys)
        For i As Integer = 1 To xs.Length - 1
            If xs(i) = xs(i - 1) Then Return 0
        Next
        r = InterpolateEach(xs, ys, z, mz, 0, xs.Length - 1)
        Return mz
    End Function

    ''' <summary>
    ''' Piecewise interpolation: at each z, the Lagrange polynomial of degree order through the
    ''' order+1 points nearest z (all points when there are fewer); a z within eps of a point
    ''' takes its y. Returns mz.
    ''' </summary>
    Public Function Math_Matrix_PiecewiseInterpolation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal z(,) As Double, ByVal mz As Integer, ByRef r(,) As Double, ByVal eps As Double, ByVal order As Integer) As Integer
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y)
        Array.Sort(xs, ys)
        r = InterpolateEach(xs, ys, z, mz, eps, order)
        Return mz
    End Function

    ''' <summary>
    ''' The points are the control points of a Bezier curve; at each z the curve parameter t with
    ''' X(t) = z is found by bisection and Y(t) returned. Returns mz, 0 when the x are not strictly
    ''' increasing, there are fewer than 2 points or a z lies more than eps outside [x first, x last].
    ''' </summary>
    Public Function Math_Matrix_BezierInterpolation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal z(,) As Double, ByVal mz As Integer, ByRef r(,) As Double, ByVal eps As Double) As Integer
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y), zs() As Double = PolyFromMatrix(z)
        Dim n As Integer = xs.Length - 1, i As Integer, lo, hi, t As Double
        If n < 1 Then Return 0
        For i = 1 To n
            If xs(i) <= xs(i - 1) Then Return 0
        Next
        For i = 0 To zs.Length - 1
            If zs(i) < xs(0) - eps Or zs(i) > xs(n) + eps Then Return 0
            lo = 0 : hi = 1 : t = 0.5
            Do While t > lo And t < hi
                If Bezier(xs, t) < zs(i) Then lo = t Else hi = t
                t = (lo + hi) / 2
            Loop
            zs(i) = Bezier(ys, t)
        Next
        r = ShapeLike(zs, mz)
        Return mz
    End Function

    ''' <summary>
    ''' Piecewise cubic Hermite interpolation; the slope at each point is that of the parabola
    ''' through it and its neighbours (the secant for 2 points), so quadratic data are reproduced.
    ''' Returns mz rows shaped like z, Nothing for fewer than 2 points or equal x.
    ''' </summary>
    Public Function Math_Matrix_HermiteInterpolation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal z(,) As Double, ByVal mz As Integer) As Double(,)
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y), zs() As Double = PolyFromMatrix(z)
        Dim n As Integer = xs.Length - 1, i, j As Integer
        If n < 1 Or ys.Length <> xs.Length Then Return Nothing
        Array.Sort(xs, ys)
        Dim d(n) As Double, h, s, t As Double
        For i = 0 To n
            If i < n AndAlso xs(i + 1) = xs(i) Then Return Nothing
            If n = 1 Then
                d(i) = (ys(1) - ys(0)) / (xs(1) - xs(0))
            Else
                j = Math.Min(Math.Max(i - 1, 0), n - 2)
                d(i) = ParabolaSlope(xs, ys, j, xs(i))
            End If
        Next
        For i = 0 To zs.Length - 1
            j = 0
            Do While j < n - 1 AndAlso zs(i) > xs(j + 1)
                j += 1
            Loop
            h = xs(j + 1) - xs(j) : t = (zs(i) - xs(j)) / h : s = 1 - t
            zs(i) = ys(j) * s * s * (1 + 2 * t) + ys(j + 1) * t * t * (1 + 2 * s) + (d(j) * t * s * s - d(j + 1) * t * t * s) * h
        Next
        Return ShapeLike(zs, mz)
    End Function

    ''' <summary>
    ''' VB source of Public Function Interpolation(ByVal z As Double) As Double that performs
    ''' Math_Matrix_PiecewiseInterpolation on these points with this eps and order.
    ''' </summary>
    Public Function Math_Matrix_InterpolationFunctionCode(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal eps As Double, ByVal order As Integer) As String
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y)
        Array.Sort(xs, ys)
        Dim sx As String = "", sy As String = ""
        For i As Integer = 0 To xs.Length - 1
            sx += "," + xs(i).ToString("R") : sy += "," + ys(i).ToString("R")
        Next
        Return "'Piecewise interpolation of degree " + order.ToString + " through " + xs.Length.ToString + " points" + vbCrLf +
            "Public Function Interpolation(ByVal z As Double) As Double" + vbCrLf +
            "    Dim x() As Double = {" + Mid(sx, 2) + "}" + vbCrLf +
            "    Dim y() As Double = {" + Mid(sy, 2) + "}" + vbCrLf +
            "    Dim p As Integer = Math.Min(" + (order + 1).ToString + ", x.Length), i, j, start As Integer" + vbCrLf +
            "    Dim s, l As Double" + vbCrLf +
            "    For i = 0 To x.Length - 1" + vbCrLf +
            "        If Math.Abs(z - x(i)) < " + eps.ToString("R") + " Then Return y(i)" + vbCrLf +
            "    Next" + vbCrLf +
            "    i = 0" + vbCrLf +
            "    Do While i < x.Length AndAlso x(i) < z" + vbCrLf +
            "        i += 1" + vbCrLf +
            "    Loop" + vbCrLf +
            "    start = Math.Max(0, Math.Min(i - p \ 2, x.Length - p))" + vbCrLf +
            "    For i = start To start + p - 1" + vbCrLf +
            "        l = y(i)" + vbCrLf +
            "        For j = start To start + p - 1" + vbCrLf +
            "            If j <> i Then l *= (z - x(j)) / (x(i) - x(j))" + vbCrLf +
            "        Next" + vbCrLf +
            "        s += l" + vbCrLf +
            "    Next" + vbCrLf +
            "    Return s" + vbCrLf +
            "End Function" + vbCrLf
    End Function

    ''' <summary>
    ''' Clamped cubic spline through the n points (x, y), with first derivatives d0 and dn at the
    ''' ends, evaluated at every xv; r is k x 1. False for fewer than 2 points or x not strictly
    ''' increasing.
    ''' </summary>
    Public Function Math_Matrix_Spline3(ByVal x(,) As Double, ByVal y(,) As Double, ByVal d0 As Double, ByVal dn As Double, ByVal n As Integer, ByVal xv() As Double, ByRef r(,) As Double) As Boolean
        If n < 2 Then Return False
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y)
        Dim i, j As Integer, h(n - 2), a(n - 1), b(n - 1), c(n - 1), d(n - 1), t As Double
        For i = 0 To n - 2
            h(i) = xs(i + 1) - xs(i)
            If h(i) <= 0 Then Return False
        Next
        ' Tridiagonal system for the second derivatives M: a(i)*M(i-1)+b(i)*M(i)+c(i)*M(i+1)=d(i).
        b(0) = 2 * h(0) : c(0) = h(0) : d(0) = 6 * ((ys(1) - ys(0)) / h(0) - d0)
        b(n - 1) = 2 * h(n - 2) : a(n - 1) = h(n - 2) : d(n - 1) = 6 * (dn - (ys(n - 1) - ys(n - 2)) / h(n - 2))
        For i = 1 To n - 2
            a(i) = h(i - 1) : b(i) = 2 * (h(i - 1) + h(i)) : c(i) = h(i)
            d(i) = 6 * ((ys(i + 1) - ys(i)) / h(i) - (ys(i) - ys(i - 1)) / h(i - 1))
        Next
        For i = 1 To n - 1
            t = a(i) / b(i - 1)
            b(i) -= t * c(i - 1) : d(i) -= t * d(i - 1)
        Next
        d(n - 1) /= b(n - 1)
        For i = n - 2 To 0 Step -1
            d(i) = (d(i) - c(i) * d(i + 1)) / b(i)
        Next
        ReDim r(xv.Length - 1, 0)
        For j = 0 To xv.Length - 1
            i = 0
            Do While i < n - 2 AndAlso xv(j) > xs(i + 1)
                i += 1
            Loop
            Dim p As Double = xs(i + 1) - xv(j), q As Double = xv(j) - xs(i)
            r(j, 0) = (d(i) * p * p * p + d(i + 1) * q * q * q) / (6 * h(i)) +
                (ys(i) / h(i) - d(i) * h(i) / 6) * p + (ys(i + 1) / h(i) - d(i + 1) * h(i) / 6) * q
        Next
        Return True
    End Function

    ''' <summary>
    ''' Least-squares polynomial of the given degree through the m-row data (x, y), solved on the
    ''' Vandermonde matrix by Math_Matrix_GolubSolve; K(p,0) is the coefficient of x^p, cleaned
    ''' of round-off like the factors of PolyRealFactors.
    ''' </summary>
    Public Function Math_Matrix_PolyFit(ByVal x(,) As Double, ByVal y(,) As Double, ByVal m As Integer, ByVal degree As Integer, ByRef K(,) As Double) As Boolean
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y)
        If degree < 0 Or xs.Length <= degree Then Return False
        Dim V(xs.Length - 1, degree), b(xs.Length - 1, 0) As Double
        For i As Integer = 0 To xs.Length - 1
            V(i, 0) = 1 : b(i, 0) = ys(i)
            For j As Integer = 1 To degree
                V(i, j) = V(i, j - 1) * xs(i)
            Next
        Next
        If Not Math_Matrix_GolubSolve(V, xs.Length, b, 0, K) Then Return False
        For i As Integer = 0 To degree
            K(i, 0) = CleanValue(K(i, 0))
        Next
        Return True
    End Function

    ''' <summary>Least-squares line y = a0 + k*x through the data; False for fewer than 2 distinct x.</summary>
    Public Function Math_Matrix_LineFit(ByVal x(,) As Double, ByVal y(,) As Double, ByVal m As Integer, ByRef a0 As Double, ByRef k As Double) As Boolean
        Dim xs() As Double = PolyFromMatrix(x), ys() As Double = PolyFromMatrix(y)
        Dim mx, my, sxy, sxx As Double, i As Integer
        If xs.Length <> ys.Length Or xs.Length < 2 Then Return False
        For i = 0 To xs.Length - 1
            mx += xs(i) / xs.Length : my += ys(i) / xs.Length
        Next
        For i = 0 To xs.Length - 1
            sxy += (xs(i) - mx) * (ys(i) - my) : sxx += (xs(i) - mx) ^ 2
        Next
        If sxx = 0 Then Return False
        k = sxy / sxx : a0 = my - k * mx
        Return True
    End Function

    ''' <summary>
    ''' First outLen values of the n-point DFT of X (n x 2: real, imaginary) into Y (outLen x 2).
    ''' False when outLen is outside 1..n.
    ''' </summary>
    Public Function Math_Matrix_DFT(ByVal X(,) As Double, ByVal n As Integer, ByVal outLen As Integer, ByRef Y(,) As Double) As Boolean
        Return Dft(X, n, outLen, Y, -1)
    End Function

    ''' <summary>Inverse DFT (divided by n), same layout as Math_Matrix_DFT.</summary>
    Public Function Math_Matrix_IDFT(ByVal X(,) As Double, ByVal n As Integer, ByVal outLen As Integer, ByRef Y(,) As Double) As Boolean
        Return Dft(X, n, outLen, Y, 1)
    End Function

    ''' <summary>
    ''' Radix-2 FFT (forward) or inverse FFT divided by n of X (n x 2); returns the first outLen
    ''' rows (outLen x 2), Nothing when n is not a power of 2 or outLen is outside 1..n.
    ''' </summary>
    Public Function Math_Matrix_FFT_IFFT(ByVal X(,) As Double, ByVal outLen As Integer, ByVal forward As Boolean) As Double(,)
        Dim n As Integer = X.Length \ 2, i, j, k, len As Integer
        If n < 1 OrElse (n And (n - 1)) <> 0 OrElse outLen < 1 OrElse outLen > n Then Return Nothing
        Dim re(n - 1), im(n - 1), c, s, tr, ti As Double, sign As Integer = If(forward, -1, 1)
        j = 0
        For i = 0 To n - 1
            re(j) = X(i, 0) : im(j) = X(i, 1)
            k = n \ 2
            Do While k >= 1 AndAlso (j And k) <> 0
                j = j Xor k : k \= 2
            Loop
            j = j Or k
        Next
        len = 2
        Do While len <= n
            For i = 0 To n - 1 Step len
                For k = 0 To len \ 2 - 1
                    Twiddle(k, len, sign, c, s)
                    j = i + k + len \ 2
                    tr = re(j) * c - im(j) * s : ti = re(j) * s + im(j) * c
                    re(j) = re(i + k) - tr : im(j) = im(i + k) - ti
                    re(i + k) += tr : im(i + k) += ti
                Next
            Next
            len *= 2
        Loop
        Dim Y(outLen - 1, 1) As Double
        For i = 0 To outLen - 1
            Y(i, 0) = If(forward, re(i), re(i) / n) : Y(i, 1) = If(forward, im(i), im(i) / n)
        Next
        Return Y
    End Function

    ''' <summary>
    ''' Fourier coefficients of f (in the variable x) on [a, b] up to order n: r(k,0) = a_k and
    ''' r(k,1) = b_k with f ~ a_0/2 + sum(a_k*cos(k*w*x) + b_k*sin(k*w*x)), w = 2*pi/(b-a). f is
    ''' evaluated through RunCode at the nodes of a composite 10-point Gauss-Legendre rule.
    ''' </summary>
    Public Function Fourier(ByVal f As String, ByVal x As String, ByVal a As Double, ByVal b As Double, ByVal n As Integer, ByRef r(,) As Double) As Boolean
        If b = a Or n < 1 Then Return False
        Dim node() As Double = LegendreNodes(10), i, j, k As Integer, panels As Integer = 10 + 2 * n
        Dim h As Double = (b - a) / panels, w As Double = 2 * Math.PI / (b - a), xs(panels * 10 - 1), ws(panels * 10 - 1) As Double
        Dim code As String = "Public Function Main() As String" + vbCrLf + "Dim sk_r As String = """"" + vbCrLf + "Dim sk_p() As Double = {"
        For i = 0 To panels - 1
            For j = 0 To 9
                xs(i * 10 + j) = a + h * (i + (node(j) + 1) / 2) : ws(i * 10 + j) = h / 2 * node(10 + j)
                code += If(i + j = 0, "", ",") + xs(i * 10 + j).ToString("R")
            Next
        Next
        code += "}" + vbCrLf + "For Each " + x + " As Double In sk_p" + vbCrLf +
            "sk_r &= CDbl(" + GetShortFunctionExpress(f) + ").ToString(""R"") & "",""" + vbCrLf +
            "Next" + vbCrLf + "Return sk_r" + vbCrLf + "End Function"
        Dim v() As String = My.Forms.FormNumber.RunCode(code).Split(","c)
        If v.Length <> xs.Length + 1 Then Return False
        ReDim r(n, 1)
        Try
            For i = 0 To xs.Length - 1
                For k = 0 To n
                    r(k, 0) += ws(i) * CDbl(v(i)) * Math.Cos(k * w * xs(i))
                    r(k, 1) += ws(i) * CDbl(v(i)) * Math.Sin(k * w * xs(i))
                Next
            Next
        Catch ex As Exception
            Return False
        End Try
        Dim big As Double
        For Each c As Double In r
            big = Math.Max(big, Math.Abs(c))
        Next
        ' Coefficients at round-off level of the largest one are set to 0.
        For k = 0 To n
            For j = 0 To 1
                r(k, j) = If(Math.Abs(r(k, j)) <= 0.000000000001 * big, 0, r(k, j) * 2 / (b - a))
            Next
        Next
        Return True
    End Function

    ''' <summary>Continued fraction [a0; a1, a2, ...] of x, at most n terms, as a 1 x k row.</summary>
    Public Sub ContinueFraction(ByVal x As Double, ByRef cf(,) As Double, ByVal n As Integer)
        Dim t As New List(Of Double), v As Double = x, term, p, q, p0, q0, p1, q1 As Double
        p0 = 1 : q0 = 0 : p1 = 0 : q1 = 1
        Do While t.Count < Math.Max(n, 1)
            ' The 1e-9 nudge keeps 3.9999999999 from giving the terms 3 and 1 instead of 4.
            term = Math.Floor(v + 0.000000001)
            t.Add(term)
            p = term * p0 + p1 : q = term * q0 + q1
            p1 = p0 : q1 = q0 : p0 = p : q0 = q
            If Math.Abs(p / q - x) <= 0.000000000000001 * Math.Abs(x) OrElse v - term <= 0 Then Exit Do
            v = 1 / (v - term)
        Loop
        cf = PolyToMatrix(t.ToArray)
    End Sub

    ' ---- private routines ----

    ''' <summary>The elements of A row by row.</summary>
    Private Function PolyFromMatrix(ByVal A(,) As Double) As Double()
        Dim p(A.Length - 1) As Double, k As Integer
        For Each v As Double In A
            p(k) = v : k += 1
        Next
        Return p
    End Function

    Private Function PolyToMatrix(ByVal p() As Double) As Double(,)
        Dim A(0, p.Length - 1) As Double
        For i As Integer = 0 To p.Length - 1
            A(0, i) = p(i)
        Next
        Return A
    End Function

    ''' <summary>Drops leading coefficients not above tol in size; Nothing when none is left.</summary>
    Private Function PolyTrim(ByVal p() As Double, ByVal tol As Double) As Double()
        Dim i As Integer
        Do While i < p.Length AndAlso Math.Abs(p(i)) <= tol
            i += 1
        Loop
        If i = p.Length Then Return Nothing
        Dim r(p.Length - 1 - i) As Double
        Array.Copy(p, i, r, 0, r.Length)
        Return r
    End Function

    Private Function PolyRound(ByVal p() As Double, ByVal digits As Integer) As Double()
        Dim r(p.Length - 1) As Double
        For i As Integer = 0 To p.Length - 1
            r(i) = Math.Round(p(i), digits)
        Next
        r = PolyTrim(r, 0)
        If r Is Nothing Then Return {0.0}
        Return r
    End Function

    ''' <summary>
    ''' Long division a = q*b + r. Remainder terms not above tol times the largest coefficient of
    ''' a are dropped; returns r ({0} when it vanishes with tol = 0), Nothing when r vanishes with
    ''' tol > 0 or b is zero.
    ''' </summary>
    Private Function PolyRemainder(ByVal a() As Double, ByVal b() As Double, ByRef q() As Double, ByVal tol As Double) As Double()
        b = PolyTrim(b, 0)
        If b Is Nothing Then Return Nothing
        Dim r() As Double = CType(a.Clone, Double()), i, j As Integer, scale As Double
        For Each v As Double In a
            scale = Math.Max(scale, Math.Abs(v))
        Next
        If a.Length < b.Length Then q = {0.0} : Return If(tol > 0, PolyTrim(r, tol * scale), r)
        ReDim q(a.Length - b.Length)
        For i = 0 To q.Length - 1
            q(i) = r(i) / b(0)
            For j = 0 To b.Length - 1
                r(i + j) -= q(i) * b(j)
            Next
        Next
        Dim rest(b.Length - 2) As Double
        If b.Length > 1 Then Array.Copy(r, q.Length, rest, 0, b.Length - 1)
        If tol > 0 Then Return PolyTrim(rest, tol * scale)
        rest = PolyTrim(rest, 0)
        If rest Is Nothing Then Return {0.0}
        Return rest
    End Function

    ''' <summary>Monic greatest common divisor by Euclid's algorithm with a relative tolerance.</summary>
    Private Function PolyGcd(ByVal a() As Double, ByVal b() As Double) As Double()
        Dim q() As Double = Nothing, r() As Double
        If a Is Nothing Then a = b : b = Nothing
        Do While b IsNot Nothing
            r = PolyRemainder(a, b, q, 0.000000001)
            a = PolyMonic(b) : b = r
        Loop
        If a Is Nothing Then Return Nothing
        Return PolyMonic(a)
    End Function

    Private Function PolyMonic(ByVal p() As Double) As Double()
        Dim r(p.Length - 1) As Double
        For i As Integer = 0 To p.Length - 1
            r(i) = p(i) / p(0)
        Next
        Return r
    End Function

    Private Function PolyDerivative(ByVal p() As Double) As Double()
        If p.Length < 2 Then Return Nothing
        Dim d(p.Length - 2) As Double
        For i As Integer = 0 To d.Length - 1
            d(i) = p(i) * (p.Length - 1 - i)
        Next
        Return d
    End Function

    Private Function PolyValue(ByVal p() As Double, ByVal x As Double) As Double
        Dim v As Double
        For Each c As Double In p
            v = v * x + c
        Next
        Return v
    End Function

    ''' <summary>Text of p (highest power first) in the variable x, e.g. "1.5*x^2-0.5".</summary>
    Private Function PolyText(ByVal p() As Double, ByVal x As String) As String
        Dim s As String = "", t As String, k As Integer
        For i As Integer = 0 To p.Length - 1
            k = p.Length - 1 - i
            If p(i) <> 0 Then
                t = p(i).ToString
                If k > 0 Then
                    If Math.Abs(p(i)) = 1 Then t = t.Replace("1", "") Else t += "*"
                    t += x + If(k > 1, "^" + k.ToString, "")
                End If
                s += If(p(i) > 0 And s <> "", "+", "") + t
            End If
        Next
        If s = "" Then Return "0"
        Return s
    End Function

    ''' <summary>
    ''' Real factors of p as rows (a2, a1, a0, exponent): a constant row when the leading
    ''' coefficient is not 1, then (x+c) as (0, 1, c, m) and (x^2+b*x+c) as (1, b, c, m), in
    ''' that order.
    ''' Roots come from Bairstow's method on the square-free part p/gcd(p, p'); exponents from
    ''' dividing p by each factor while the remainder vanishes. Nothing on failure.
    ''' </summary>
    Private Function PolyRealFactors(ByVal p() As Double) As List(Of Double())
        If p Is Nothing Then Return Nothing
        Dim f As New List(Of Double()), q() As Double = Nothing, lead As Double = p(0)
        If lead <> 1 Then f.Add({0, 0, lead, 1})
        p = PolyMonic(p)
        If p.Length = 1 Then Return f
        Dim g() As Double = PolyGcd(p, PolyDerivative(p))
        PolyRemainder(p, g, q, 0)
        Dim quads As List(Of Double()) = Bairstow(PolyMonic(q))
        If quads Is Nothing Then Return Nothing
        Dim rest() As Double = p, rest2() As Double, m, disc As Double
        For Each u As Double() In quads
            Dim factors As New List(Of Double())
            If u.Length = 1 Then
                factors.Add({0, 1, u(0)})
            ElseIf u(0) * u(0) - 4 * u(1) >= 0 Then
                disc = u(0) * u(0) - 4 * u(1)
                disc = Math.Sqrt(disc) * If(u(0) < 0, -1, 1)
                factors.Add({0, 1, (u(0) + disc) / 2})
                factors.Add({0, 1, 2 * u(1) / (u(0) + disc)})
            Else
                factors.Add({1, u(0), u(1)})
            End If
            For Each t As Double() In factors
                For i As Integer = 1 To 2
                    t(i) = CleanValue(t(i))
                Next
                m = 0
                Do
                    If PolyRemainder(rest, PolyTrim({t(0), t(1), t(2)}, 0), rest2, 0.00000001) IsNot Nothing Then Exit Do
                    m += 1 : rest = rest2
                Loop While rest.Length > 1
                f.Add({t(0), t(1), t(2), Math.Max(m, 1)})
            Next
        Next
        ' The constant first, then linear factors by increasing root, then quadratic ones.
        f.Sort(Function(u, v) If(u(0) <> v(0), u(0).CompareTo(v(0)), If(u(1) <> v(1), u(1).CompareTo(v(1)), v(2).CompareTo(u(2)))))
        Return f
    End Function

    ''' <summary>Rounds v to 10 decimals when that moves it by round-off only (1.0000000000000002 to 1).</summary>
    Private Function CleanValue(ByVal v As Double) As Double
        Dim r As Double = Math.Round(v, 10)
        If Math.Abs(r - v) <= 0.000000000001 * Math.Max(1, Math.Abs(v)) Then Return r
        Return v
    End Function

    ''' <summary>
    ''' Bairstow's method on monic p: a list of factors {b, c} for x^2+b*x+c and, for odd degree,
    ''' one {c} for x+c. Each factor is polished on p itself after deflation. Nothing when an
    ''' iteration does not converge from any start.
    ''' </summary>
    Private Function Bairstow(ByVal p() As Double) As List(Of Double())
        Dim res As New List(Of Double()), work() As Double = p, rs(1) As Double, q() As Double = Nothing
        Do While work.Length > 3
            Dim found As Boolean = False
            For start As Integer = 0 To 19
                rs(0) = Math.Cos(start * 1.3) * (1 + start / 4) : rs(1) = Math.Sin(start * 0.7) * (1 + start / 4)
                If BairstowIterate(work, rs) AndAlso BairstowIterate(p, rs) Then found = True : Exit For
            Next
            If Not found Then Return Nothing
            res.Add({-rs(0), -rs(1)})
            PolyRemainder(work, {1, -rs(0), -rs(1)}, q, 0)
            work = q
        Loop
        If work.Length = 3 Then res.Add({work(1), work(2)}) Else res.Add({work(1)})
        Return res
    End Function

    ''' <summary>Bairstow iteration for the factor x^2-r*x-s of p, rs = {r, s}; False when it does not converge.</summary>
    Private Function BairstowIterate(ByVal p() As Double, ByRef rs() As Double) As Boolean
        Dim n As Integer = p.Length - 1, i, it As Integer, det, dr, ds As Double
        Dim b(n), c(n) As Double
        For it = 1 To 500
            b(0) = p(0) : b(1) = p(1) + rs(0) * b(0)
            c(0) = b(0) : c(1) = b(1) + rs(0) * c(0)
            For i = 2 To n
                b(i) = p(i) + rs(0) * b(i - 1) + rs(1) * b(i - 2)
                c(i) = b(i) + rs(0) * c(i - 1) + rs(1) * c(i - 2)
            Next
            det = c(n - 2) * c(n - 2) - c(n - 1) * c(n - 3)
            If det = 0 Or Double.IsNaN(det) Or Double.IsInfinity(det) Then Return False
            dr = (-b(n - 1) * c(n - 2) + b(n) * c(n - 3)) / det
            ds = (-b(n) * c(n - 2) + b(n - 1) * c(n - 1)) / det
            rs(0) += dr : rs(1) += ds
            If Math.Abs(dr) + Math.Abs(ds) <= 0.000000000000001 * (1 + Math.Abs(rs(0)) + Math.Abs(rs(1))) Then Return True
            If b(n - 1) = 0 And b(n) = 0 Then Return True
        Next
        ' Round-off may keep the last digit moving; a small step still counts as converged.
        Return Math.Abs(dr) + Math.Abs(ds) <= 0.000000001 * (1 + Math.Abs(rs(0)) + Math.Abs(rs(1)))
    End Function

    ''' <summary>Coefficients (index = power) of the family polynomial; Nothing for an unknown type or n &lt; 0.</summary>
    Private Function PolyFamily(ByVal n As Integer, ByVal r As Double, ByVal type As String) As Double()
        If n < 0 Then Return Nothing
        Dim p0(n + 1), p1(n + 1), p2(n + 1) As Double, k, j As Integer
        Select Case type
            Case "1", "-1", "2", "3", "4", "5", "6", "8", "9", "11", "17", "18", "19"
                ' Three-term recurrences p2 = (al*x + be)*p1 + ga*p0 (+ 2x for spread), from p0 and p1.
                Dim al, be, ga As Double
                If type = "1" Then r = 0
                Select Case type
                    Case "1", "-1" : p0(0) = 1 : p1(0) = 1 + r : p1(1) = -1
                    Case "2" : p0(0) = 1 : p1(1) = 1
                    Case "3" : p0(0) = 1 : p1(1) = 1
                    Case "4" : p0(0) = 1 : p1(1) = 2
                    Case "5" : p0(0) = 1 : p1(1) = 2
                    Case "6", "11" : p1(0) = 1
                    Case "8" : p0(0) = 2 : p1(1) = 1
                    Case "9" : p1(1) = 1
                    Case "17" : p0(0) = 1 : p1(1) = 2 * r
                    Case "18" : p0(0) = 2 : p1(1) = 1
                    Case "19" : p0(0) = 1 : p1(1) = 1
                End Select
                If n = 0 Then p1 = p0
                For k = 1 To n - 1
                    Select Case type
                        Case "1", "-1" : al = -1 / (k + 1) : be = (2 * k + 1 + r) / (k + 1) : ga = -(k + r) / (k + 1)
                        Case "2" : al = (2 * k + 1) / (k + 1) : be = 0 : ga = -k / (k + 1)
                        Case "3", "5" : al = 2 : be = 0 : ga = -1
                        Case "4" : al = 2 : be = 0 : ga = -2 * k
                        Case "6", "8" : al = 1 : be = 0 : ga = 1
                        Case "11" : al = 2 : be = 0 : ga = 1
                        Case "9" : al = -4 : be = 2 : ga = -1
                        Case "17" : al = 2 * (k + r) / (k + 1) : be = 0 : ga = -(k + 2 * r - 1) / (k + 1)
                        Case "18", "19" : al = 1 : be = 0 : ga = -r
                    End Select
                    For j = 0 To n
                        p2(j) = be * p1(j) + ga * p0(j) + If(j > 0, al * p1(j - 1), 0)
                    Next
                    If type = "9" Then p2(1) += 2
                    p0 = CType(p1.Clone, Double()) : p1 = CType(p2.Clone, Double())
                Next
            Case "10", "20"
                ' Touchard (Bell) polynomials: sum of Stirling numbers S(n,k)*x^k.
                p1(0) = 1
                For k = 1 To n
                    For j = k To 0 Step -1
                        p1(j) = j * p1(j) + If(j > 0, p1(j - 1), 0)
                    Next
                Next
            Case "12"
                ' Rook polynomial of the n x n board: sum of C(n,k)^2*k!*x^k.
                p1(0) = 1
                For k = 1 To n
                    p1(k) = p1(k - 1) * (n - k + 1) * (n - k + 1) / k
                Next
            Case "21"
                ' Bessel polynomial: sum of (n+k)!/((n-k)!*k!)*(x/2)^k.
                p1(0) = 1
                For k = 1 To n
                    p1(k) = p1(k - 1) * (n + k) * (n - k + 1) / (2 * k)
                Next
            Case "7", "13"
                ' Bernoulli: B_n(x) = sum C(n,k)*B_(n-k)*x^k. Euler: E_n(x) = x^n - sum(k<n) C(n,k)*E_k(x)/2.
                Dim e(n)() As Double, bn(n) As Double, cb As Double
                bn(0) = 1
                For k = 1 To n
                    cb = 1
                    For j = 0 To k - 1
                        bn(k) -= cb * bn(j) / (k + 1)
                        cb = cb * (k + 1 - j) / (j + 1)
                    Next
                Next
                For k = 0 To n
                    ReDim e(k)(n + 1)
                    e(k)(k) = 1 : cb = 1
                    For j = 0 To k - 1
                        If type = "7" Then
                            e(k)(j) = cb * bn(k - j)
                        Else
                            For i As Integer = 0 To j
                                e(k)(i) -= cb * e(j)(i) / 2
                            Next
                        End If
                        cb = cb * (k - j) / (j + 1)
                    Next
                Next
                p1 = e(n)
            Case Else
                Return Nothing
        End Select
        ReDim Preserve p1(n)
        Return p1
    End Function

    ''' <summary>
    ''' Nodes (first n) and weights (last n) of the n-point Gauss-Legendre rule on [-1, 1], by
    ''' Newton's method on P_n evaluated through its three-term recurrence.
    ''' </summary>
    Private Function LegendreNodes(ByVal n As Integer) As Double()
        Dim r(2 * n - 1), t, dt, p0, p1, p2, d As Double
        For i As Integer = 0 To n - 1
            t = Math.Cos(Math.PI * (i + 0.75) / (n + 0.5))
            For it As Integer = 1 To 100
                p1 = 1 : p0 = 0
                For j As Integer = 1 To n
                    p2 = p0 : p0 = p1 : p1 = ((2 * j - 1) * t * p0 - (j - 1) * p2) / j
                Next
                d = n * (t * p1 - p0) / (t * t - 1)
                dt = p1 / d : t -= dt
                If Math.Abs(dt) <= 0.0000000000000003 Then Exit For
            Next
            r(i) = t : r(n + i) = 2 / ((1 - t * t) * d * d)
        Next
        Return r
    End Function

    ''' <summary>
    ''' Value at each element of z (mz rows) of the Lagrange polynomial through the order+1 sorted
    ''' points nearest it; a z within eps of a point takes that point's y. Shaped like z.
    ''' </summary>
    Private Function InterpolateEach(ByVal xs() As Double, ByVal ys() As Double, ByVal z(,) As Double, ByVal mz As Integer, ByVal eps As Double, ByVal order As Integer) As Double(,)
        Dim zs() As Double = PolyFromMatrix(z), p As Integer = Math.Min(order + 1, xs.Length), i, j, k, start As Integer, s, l As Double
        For k = 0 To zs.Length - 1
            i = Array.FindIndex(xs, Function(v) Math.Abs(zs(k) - v) < eps)
            If i >= 0 Then
                zs(k) = ys(i)
            Else
                i = 0
                Do While i < xs.Length AndAlso xs(i) < zs(k)
                    i += 1
                Loop
                start = Math.Max(0, Math.Min(i - p \ 2, xs.Length - p))
                s = 0
                For i = start To start + p - 1
                    l = ys(i)
                    For j = start To start + p - 1
                        If j <> i Then l *= (zs(k) - xs(j)) / (xs(i) - xs(j))
                    Next
                    s += l
                Next
                zs(k) = s
            End If
        Next
        Return ShapeLike(zs, mz)
    End Function

    ''' <summary>The values v, row by row, as a matrix with m rows.</summary>
    Private Function ShapeLike(ByVal v() As Double, ByVal m As Integer) As Double(,)
        Dim n As Integer = v.Length \ m, r(m - 1, n - 1) As Double
        For i As Integer = 0 To v.Length - 1
            r(i \ n, i Mod n) = v(i)
        Next
        Return r
    End Function

    ''' <summary>Point of the Bezier curve with control values c at parameter t (de Casteljau).</summary>
    Private Function Bezier(ByVal c() As Double, ByVal t As Double) As Double
        Dim w() As Double = CType(c.Clone, Double())
        For k As Integer = w.Length - 1 To 1 Step -1
            For i As Integer = 0 To k - 1
                w(i) = w(i) * (1 - t) + w(i + 1) * t
            Next
        Next
        Return w(0)
    End Function

    ''' <summary>Slope at t of the parabola through points j, j+1, j+2.</summary>
    Private Function ParabolaSlope(ByVal xs() As Double, ByVal ys() As Double, ByVal j As Integer, ByVal t As Double) As Double
        Dim s As Double, k, i As Integer
        For k = j To j + 2
            Dim den As Double = 1, num As Double = 0
            For i = j To j + 2
                If i <> k Then den *= xs(k) - xs(i)
            Next
            For i = j To j + 2
                If i <> k Then num += t - xs(3 * j + 3 - k - i)
            Next
            s += ys(k) * num / den
        Next
        Return s
    End Function

    ''' <summary>cos and sign*sin of 2*pi*m/n, exact at multiples of a quarter turn.</summary>
    Private Sub Twiddle(ByVal m As Integer, ByVal n As Integer, ByVal sign As Integer, ByRef c As Double, ByRef s As Double)
        m = m Mod n
        If (4 * m) Mod n = 0 Then
            c = {1, 0, -1, 0}(4 * m \ n) : s = sign * {0, 1, 0, -1}(4 * m \ n)
        Else
            c = Math.Cos(2 * Math.PI * m / n) : s = sign * Math.Sin(2 * Math.PI * m / n)
        End If
    End Sub

    Private Function Dft(ByVal X(,) As Double, ByVal n As Integer, ByVal outLen As Integer, ByRef Y(,) As Double, ByVal sign As Integer) As Boolean
        If outLen < 1 Or outLen > n Then Return False
        Dim c, s As Double
        ReDim Y(outLen - 1, 1)
        For k As Integer = 0 To outLen - 1
            For j As Integer = 0 To n - 1
                Twiddle(CInt((CLng(j) * k) Mod n), n, sign, c, s)
                Y(k, 0) += X(j, 0) * c - X(j, 1) * s : Y(k, 1) += X(j, 0) * s + X(j, 1) * c
            Next
            If sign > 0 Then Y(k, 0) /= n : Y(k, 1) /= n
        Next
        Return True
    End Function
End Class
