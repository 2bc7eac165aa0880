Partial Public Class ClassMatrix
    ' The expressions of these members are compiled once per call through FormNumber.RunCode, so a
    ' compiler error shows RunCode's messages in the console and the member fails.

    ' The unknowns are x1 … xn, dx their damping (Levenberg–Marquardt as nonlin_LM); the Jacobian
    ' takes its own difference steps, so h is not used.
    Public Function NonLinerSolve(ByVal eqs() As String, ByVal x0() As String, ByVal dx() As String, ByVal eps As String, ByVal h As String, ByVal maxIter As Integer) As Double(,)
        Dim n As Integer = x0.Length - 1
        Dim names(n) As String, x(n) As Double, d(n) As Double
        Try
            For i As Integer = 0 To n
                names(i) = "x" & (i + 1).ToString
                x(i) = CDbl(x0(i))
                d(i) = CDbl(dx(i))
            Next
            Dim s As String = nonlin_LM(eqs, names, x, d, CDbl(eps), maxIter)
            If s = "" Then Return Nothing
            Dim v() As String = s.Split(",")
            Dim R(0, n) As Double
            For i As Integer = 0 To n
                R(0, i) = CDbl(v(i))
            Next
            Return R
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' Levenberg–Marquardt for F(x) = 0 with the damping d(i) of each unknown.
    Public Function nonlin_LM(ByVal eqs() As String, ByVal vars() As String, ByVal x0() As Double, ByVal d() As Double, ByVal eps As Double, ByVal maxIter As Integer) As String
        Dim equations As Func(Of Double(), Double()) = CompileSystem(eqs, vars)
        If equations Is Nothing Then Return ""
        Dim x() As Double = x0.Clone
        If Not LeastSquares(equations, x, d, eps, maxIter, 10, False) Then Return ""
        Return JoinValues(x, ",")
    End Function

    ' mode 0 (bfs): quasi-Newton descent on ½‖F‖² with the Broyden–Fletcher–Shanno update of the
    ' inverse Hessian; 1 (bsm): Broyden's secant method, a rank-one update of the Jacobian; -1
    ' (dt4): continuation along Davidenko's equation dx/dt = -J⁻¹F(x0) from t = 0 to 1 by four-stage
    ' Runge–Kutta steps, then Newton steps. Each has converged when ‖F‖ ≤ eps.
    Public Function nonlin_BFS_BSM(ByVal eqs() As String, ByVal vars() As String, ByVal x0() As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal mode As Integer) As String
        Dim equations As Func(Of Double(), Double()) = CompileSystem(eqs, vars)
        If equations Is Nothing Then Return ""
        Dim n As Integer = x0.Length, x() As Double = x0.Clone
        Try
            Dim Fx() As Double = equations(x), norm As Double = Norm2(Fx), s() As Double = Nothing
            If mode = 0 Then
                Dim g() As Double = Gradient(equations, x, Fx), H(,) As Double = Identity(n), restarted As Boolean = True
                For iteration As Integer = 1 To maxIter
                    If norm <= eps Then Exit For
                    s = New Double(n - 1) {}
                    For i As Integer = 0 To n - 1
                        For j As Integer = 0 To n - 1
                            s(i) -= H(i, j) * g(j)
                        Next
                    Next
                    Dim t As Double = LineSearch(equations, x, s, norm)
                    If t = 0 Then
                        ' No descent along -H·g: start again from the gradient.
                        If restarted Then Exit For
                        H = Identity(n) : restarted = True
                        Continue For
                    End If
                    Dim xNew(n - 1) As Double
                    For i As Integer = 0 To n - 1
                        s(i) *= t
                        xNew(i) = x(i) + s(i)
                    Next
                    Fx = equations(xNew) : norm = Norm2(Fx)
                    Dim gNew() As Double = Gradient(equations, xNew, Fx), y(n - 1) As Double, ys As Double = 0, yy As Double = 0
                    For i As Integer = 0 To n - 1
                        y(i) = gNew(i) - g(i)
                        ys += y(i) * s(i)
                        yy += y(i) * y(i)
                    Next
                    If ys > 0 Then
                        ' The first update after a start scales H = I to the curvature found.
                        If restarted Then
                            For i As Integer = 0 To n - 1
                                H(i, i) = ys / yy
                            Next
                            restarted = False
                        End If
                        ' H ← (I - ρ s yᵀ) H (I - ρ y sᵀ) + ρ s sᵀ with ρ = 1 / yᵀs.
                        Dim Hy(n - 1) As Double, yHy As Double = 0
                        For i As Integer = 0 To n - 1
                            For j As Integer = 0 To n - 1
                                Hy(i) += H(i, j) * y(j)
                            Next
                            yHy += y(i) * Hy(i)
                        Next
                        For i As Integer = 0 To n - 1
                            For j As Integer = 0 To n - 1
                                H(i, j) += ((ys + yHy) * s(i) * s(j) / ys - Hy(i) * s(j) - s(i) * Hy(j)) / ys
                            Next
                        Next
                    End If
                    x = xNew : g = gNew
                Next
            ElseIf mode = 1 Then
                Dim B(,) As Double = Jacobian(equations, x, Fx.Length), fresh As Boolean = True
                For iteration As Integer = 1 To maxIter
                    If norm <= eps Then Exit For
                    Dim t As Double = 0
                    If NewtonStep(B, Fx, s) Then t = LineSearch(equations, x, s, norm)
                    If t = 0 Then
                        ' The secant matrix has gone astray: start again from the Jacobian.
                        If fresh Then Exit For
                        B = Jacobian(equations, x, Fx.Length) : fresh = True
                        Continue For
                    End If
                    Dim xNew(n - 1) As Double
                    For i As Integer = 0 To n - 1
                        s(i) *= t
                        xNew(i) = x(i) + s(i)
                    Next
                    Dim FNew() As Double = equations(xNew), ss As Double = 0
                    For j As Integer = 0 To n - 1
                        ss += s(j) * s(j)
                    Next
                    ' B ← B + (ΔF - B·s) sᵀ / sᵀs
                    For i As Integer = 0 To Fx.Length - 1
                        Dim r As Double = FNew(i) - Fx(i)
                        For j As Integer = 0 To n - 1
                            r -= B(i, j) * s(j)
                        Next
                        For j As Integer = 0 To n - 1
                            B(i, j) += r * s(j) / ss
                        Next
                    Next
                    x = xNew : Fx = FNew : norm = Norm2(Fx) : fresh = False
                Next
            Else
                Dim F0() As Double = Fx, steps As Integer = 20, k(3)() As Double
                Dim dxdt As Func(Of Double(), Double()) = Function(p As Double())
                                                             Dim v() As Double = Nothing
                                                             If Not NewtonStep(Jacobian(equations, p, F0.Length), F0, v) Then Throw New ArithmeticException
                                                             Return v
                                                         End Function
                For stepIndex As Integer = 1 To steps
                    Dim p() As Double = x
                    For stage As Integer = 0 To 3
                        k(stage) = dxdt(p)
                        p = New Double(n - 1) {}
                        For i As Integer = 0 To n - 1
                            p(i) = x(i) + k(stage)(i) * If(stage = 2, 1, 0.5) / steps
                        Next
                    Next
                    For i As Integer = 0 To n - 1
                        x(i) += (k(0)(i) + 2 * k(1)(i) + 2 * k(2)(i) + k(3)(i)) / (6 * steps)
                    Next
                Next
                Fx = equations(x) : norm = Norm2(Fx)
                For iteration As Integer = 1 To maxIter
                    If norm <= eps OrElse Not NewtonStep(Jacobian(equations, x, Fx.Length), Fx, s) Then Exit For
                    Dim t As Double = LineSearch(equations, x, s, norm)
                    If t = 0 Then Exit For
                    For i As Integer = 0 To n - 1
                        x(i) += t * s(i)
                    Next
                    Fx = equations(x) : norm = Norm2(Fx)
                Next
            End If
            If norm <= eps Then Return JoinValues(x, ",")
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ' Levenberg–Marquardt whose damping is raised and lowered by factor; flag True only minimises the
    ' sum of squares (a fit) instead of asking for F = 0.
    Public Function NonLinerSolve_LM(ByVal eqs() As String, ByVal vars() As String, ByVal d() As Double, ByVal x0() As Double, ByVal factor As String, ByVal eps As String, ByVal maxIter As String, ByVal flag As Boolean) As String
        Dim equations As Func(Of Double(), Double()) = CompileSystem(eqs, vars)
        If equations Is Nothing Then Return ""
        Dim x() As Double = x0.Clone
        If Not LeastSquares(equations, x, d, CDbl(eps), CInt(maxIter), CDbl(factor), flag) Then Return ""
        Return JoinValues(x, ",")
    End Function

    ' Minimises f subject to g(i) ≥ 0 by the exterior penalty f + M·Σ min(0, g(i))²: each round
    ' minimises it by Rosenbrock's method (a, b, eps2, loop2) and multiplies M by c, until the
    ' penalty M·Σ min(0, g(i))² is at most eps1, in at most loop1 rounds.
    Public Function PenaltyFunction(ByVal f As String, ByVal vars() As String, ByVal x0() As Double, ByVal a As Double, ByVal b As Double, ByVal eps2 As Double, ByVal loop2 As Integer, ByVal M As Double, ByVal c As Double, ByVal loop1 As Integer, ByVal eps1 As Double, ByVal g() As String) As String
        If f Is Nothing Then Return ""
        Dim all(g.Length) As String
        all(0) = f
        g.CopyTo(all, 1)
        Dim equations As Func(Of Double(), Double()) = CompileSystem(all, vars)
        If equations Is Nothing Then Return ""
        Dim x() As Double = x0.Clone
        ' Σ min(0, g(i))² from the values of f, g(1), g(2), ….
        Dim violation As Func(Of Double(), Double) = Function(v As Double())
                                                         Dim sum As Double = 0
                                                         For i As Integer = 1 To v.Length - 1
                                                             If Not v(i) >= 0 Then sum += v(i) * v(i)
                                                         Next
                                                         Return sum
                                                     End Function
        Try
            For round As Integer = 1 To loop1
                RosenbrockSearch(Function(p As Double())
                                     Dim v() As Double = equations(p)
                                     Return v(0) + M * violation(v)
                                 End Function, x, a, b, eps2, loop2)
                If M * violation(equations(x)) <= eps1 Then Return JoinValues(x, ",")
                M *= c
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Function Rosenbrock(ByVal f As String, ByVal vars() As String, ByVal x0() As Double, ByVal a As Double, ByVal b As Double, ByVal eps As Double, ByVal maxIter As Integer) As String
        Dim equations As Func(Of Double(), Double()) = CompileSystem({f}, vars)
        If equations Is Nothing Then Return ""
        Dim x() As Double = x0.Clone
        Try
            If RosenbrockSearch(Function(p As Double()) equations(p)(0), x, a, b, eps, maxIter) Then Return JoinValues(x, ",")
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ' Gauss–Newton for y ≈ f(X; β) with the damping of each parameter; X has a row per sample.
    Public Function NewtonRapsonFit(ByVal f As String, ByVal xNames() As String, ByVal X(,) As Double, ByVal y() As Double, ByVal pNames() As String, ByVal beta() As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal damping() As Double) As String
        Dim r As Func(Of Double(), Double()) = CompileFit(f, pNames, xNames, X, y)
        If r Is Nothing Then Return ""
        Dim p() As Double = beta.Clone
        If Not LeastSquares(r, p, damping, eps, maxIter, 10, True) Then Return ""
        Return JoinValues(p, ",")
    End Function

    ' Levenberg–Marquardt fit: f is the residual of a data row, whose columns are named by xNames.
    Public Function nlinFitLM(ByVal f As String, ByVal xNames() As String, ByVal data(,) As Double, ByVal pNames() As String, ByVal start() As Double, ByVal steps() As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal factor As Double) As String
        Dim r As Func(Of Double(), Double()) = CompileFit(f, pNames, xNames, data, Nothing)
        If r Is Nothing Then Return ""
        Dim p() As Double = start.Clone
        If Not LeastSquares(r, p, steps, eps, maxIter, factor, True) Then Return ""
        Return JoinValues(p, ",")
    End Function

    ' Newton's method with a central-difference derivative; a step that does not lower |f| is
    ' halved up to loopk times. Returns "root f(root)".
    Public Function SolveRootNewton(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal eps As String, ByVal loopn As String, ByVal loopk As String) As String
        Dim equations As Func(Of Double(), Double()) = CompileSystem({f}, {x})
        If equations Is Nothing Then Return ""
        Try
            Dim t As Double = CDbl(x0), e As Double = Math.Abs(CDbl(eps)), halvings As Integer = Math.Max(CInt(loopk), 0)
            Dim ft As Double = equations({t})(0)
            For iteration As Integer = 1 To CInt(loopn)
                If ft = 0 Then Return t.ToString("R") & " 0"
                Dim h As Double = 0.000001 * Math.Max(Math.Abs(t), 1)
                Dim step_ As Double = ft * 2 * h / (equations({t + h})(0) - equations({t - h})(0))
                If Double.IsNaN(step_) OrElse Double.IsInfinity(step_) Then Return ""
                Dim tNew As Double, fNew As Double
                For k As Integer = 0 To halvings
                    tNew = t - step_ : fNew = equations({tNew})(0)
                    If Math.Abs(fNew) < Math.Abs(ft) Then Exit For
                    step_ /= 2
                Next
                If Double.IsNaN(fNew) Then Return ""
                t = tNew : ft = fNew
                If Math.Abs(step_) <= e Then Return t.ToString("R") & " " & ft.ToString("R")
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ' Steffensen's iteration x ← x - f(x)² / (f(x + f(x)) - f(x)). Returns "root f(root)".
    Public Function SolveRootSteffensen(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal eps As String, ByVal loopn As String) As String
        Dim equations As Func(Of Double(), Double()) = CompileSystem({f}, {x})
        If equations Is Nothing Then Return ""
        Try
            Dim t As Double = CDbl(x0), e As Double = Math.Abs(CDbl(eps))
            For iteration As Integer = 1 To CInt(loopn)
                Dim ft As Double = equations({t})(0)
                If ft = 0 Then Return t.ToString("R") & " 0"
                Dim step_ As Double = ft * ft / (equations({t + ft})(0) - ft)
                If Double.IsNaN(step_) OrElse Double.IsInfinity(step_) Then Return ""
                t -= step_
                If Math.Abs(step_) <= e Then Return t.ToString("R") & " " & equations({t})(0).ToString("R")
            Next
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ' Roots in x of f(x, data) = 0 in [lower, upper]: the interval is cut into nsp pieces and each
    ' sign change is narrowed by regula falsi (Illinois) to eps, in at most maxIter steps. Without
    ' data every root is a column; with data (one row per name) each column gets the first root, NaN
    ' where there is none. Rows: the data, x, then f(x).
    Public Function SolveImplicitFunction(ByVal f As String, ByVal x As String, ByVal dataNames() As String, ByVal data(,) As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal upper As Double, ByVal lower As Double, ByVal nsp As Integer) As Double(,)
        Dim rows As Integer = If(dataNames Is Nothing, 0, dataNames.Length)
        Dim names(rows) As String
        names(0) = x
        If rows > 0 Then dataNames.CopyTo(names, 1)
        Dim equations As Func(Of Double(), Double()) = CompileSystem({f}, names)
        If equations Is Nothing OrElse nsp < 1 Then Return Nothing
        Dim cols As Integer = If(rows = 0, 1, data.GetLength(1))
        Dim roots As New List(Of Double()), h As Double = (upper - lower) / nsp
        Try
            For c As Integer = 0 To cols - 1
                Dim v(rows) As Double, found As Boolean = False
                For i As Integer = 1 To rows
                    v(i) = data(i - 1, c)
                Next
                Dim fx As Func(Of Double, Double) = Function(t As Double)
                                                        v(0) = t
                                                        Return equations(v)(0)
                                                    End Function
                Dim a As Double = lower, fa As Double = fx(a)
                For piece As Integer = 1 To nsp
                    Dim b As Double = lower + piece * h, fb As Double = fx(b), root As Double = Double.NaN
                    If fa = 0 Then
                        root = a
                    ElseIf fa * fb < 0 Then
                        root = RegulaFalsi(fx, a, b, fa, fb, eps, maxIter)
                    ElseIf piece = nsp AndAlso fb = 0 Then
                        root = b
                    End If
                    If Not Double.IsNaN(root) Then
                        Dim column(rows + 1) As Double
                        For i As Integer = 1 To rows
                            column(i - 1) = v(i)
                        Next
                        column(rows) = root
                        column(rows + 1) = fx(root)
                        roots.Add(column)
                        found = True
                        If rows > 0 Then Exit For
                    End If
                    a = b : fa = fb
                Next
                If rows > 0 AndAlso Not found Then
                    Dim column(rows + 1) As Double
                    For i As Integer = 1 To rows
                        column(i - 1) = v(i)
                    Next
                    column(rows) = Double.NaN : column(rows + 1) = Double.NaN
                    roots.Add(column)
                End If
            Next
        Catch ex As Exception
            Return Nothing
        End Try
        If roots.Count = 0 Then Return Nothing
        Dim R(rows + 1, roots.Count - 1) As Double
        For c As Integer = 0 To roots.Count - 1
            For i As Integer = 0 To rows + 1
                R(i, c) = roots(c)(i)
            Next
        Next
        Return R
    End Function

    ' y'' + p(x)·y' + q(x)·y = f(x), y(a) = ua, y(b) = ub, by central differences on n steps (a
    ' tridiagonal system); every point in u is replaced by the solution there, interpolated
    ' linearly between the nodes. False when a point lies outside [a, b] or the system is singular.
    Public Function OrdDifferential2(ByVal f As String, ByVal p As String, ByVal q As String, ByVal ua As Double, ByVal ub As Double, ByVal x As String, ByVal a As Double, ByVal b As Double, ByVal n As Integer, ByRef u(,) As Double, ByVal rows As Integer) As Boolean
        If n < 4 OrElse a = b Then Return False
        Dim equations As Func(Of Double(), Double()) = CompileSystem({f, p, q}, {x})
        If equations Is Nothing Then Return False
        Dim h As Double = (b - a) / n
        Dim A3(n - 2, 2) As Double, rhs(n - 2, 0) As Double, y(,) As Double = Nothing
        Try
            For i As Integer = 1 To n - 1
                Dim v() As Double = equations({a + i * h})
                A3(i - 1, 0) = 1 / (h * h) - v(1) / (2 * h)
                A3(i - 1, 1) = v(2) - 2 / (h * h)
                A3(i - 1, 2) = 1 / (h * h) + v(1) / (2 * h)
                rhs(i - 1, 0) = v(0)
            Next
        Catch ex As Exception
            Return False
        End Try
        rhs(0, 0) -= A3(0, 0) * ua : A3(0, 0) = 0
        rhs(n - 2, 0) -= A3(n - 2, 2) * ub : A3(n - 2, 2) = 0
        If Not Math_Matrix_Sparse_3DiagSolve(A3, rhs, n - 1, y) Then Return False
        Dim node(n) As Double
        node(0) = ua : node(n) = ub
        For i As Integer = 1 To n - 1
            node(i) = y(i - 1, 0)
        Next
        Dim R(u.GetLength(0) - 1, u.GetLength(1) - 1) As Double
        For i As Integer = 0 To R.GetLength(0) - 1
            For j As Integer = 0 To R.GetLength(1) - 1
                Dim s As Double = (u(i, j) - a) / h
                If Not (s >= -0.000000001 AndAlso s <= n + 0.000000001) Then Return False
                Dim k As Integer = Math.Min(Math.Max(CInt(Math.Floor(s)), 0), n - 1)
                R(i, j) = node(k) + (node(k + 1) - node(k)) * (s - k)
            Next
        Next
        u = R
        Return True
    End Function

    ' Compiles the expressions, written in the variables names, into one routine of the variables'
    ' values giving the expressions' values. Main of the generated module hands the routine over
    ' through the application domain's data. Nothing when it does not compile.
    Private Function CompileSystem(ByVal f() As String, ByVal names() As String) As Func(Of Double(), Double())
        Const Key As String = "ClassMatrix.Nonlinear"
        Dim code As String = "Public Function Main() As String" & vbCrLf &
            "AppDomain.CurrentDomain.SetData(""" & Key & """, New Func(Of Double(), Double())(AddressOf sk_Evaluate))" & vbCrLf &
            "Return ""1""" & vbCrLf & "End Function" & vbCrLf &
            "Private Function sk_Evaluate(ByVal sk_x() As Double) As Double()" & vbCrLf &
            "Dim sk_y(" & (f.Length - 1).ToString & ") As Double"
        For i As Integer = 0 To names.Length - 1
            code &= vbCrLf & "Dim " & names(i).Trim & " As Double = sk_x(" & i.ToString & ")"
        Next
        For i As Integer = 0 To f.Length - 1
            code &= vbCrLf & "sk_y(" & i.ToString & ")=" & GetShortFunctionExpress(f(i))
        Next
        code &= vbCrLf & "Return sk_y" & vbCrLf & "End Function"
        AppDomain.CurrentDomain.SetData(Key, Nothing)
        If My.Forms.FormNumber.RunCode(code) = "" Then Return Nothing
        Return AppDomain.CurrentDomain.GetData(Key)
    End Function

    ' The residuals of a fit, one per row of data: f(p; row) - y(row), or f(p; row) when y is
    ' Nothing.
    Private Function CompileFit(ByVal f As String, ByVal pNames() As String, ByVal xNames() As String, ByVal data(,) As Double, ByVal y() As Double) As Func(Of Double(), Double())
        Dim names(pNames.Length + xNames.Length - 1) As String
        pNames.CopyTo(names, 0)
        xNames.CopyTo(names, pNames.Length)
        Dim equations As Func(Of Double(), Double()) = CompileSystem({f}, names)
        If equations Is Nothing Then Return Nothing
        Return Function(p As Double())
                   Dim v(names.Length - 1) As Double, r(data.GetLength(0) - 1) As Double
                   p.CopyTo(v, 0)
                   For i As Integer = 0 To r.Length - 1
                       For j As Integer = 0 To xNames.Length - 1
                           v(p.Length + j) = data(i, j)
                       Next
                       r(i) = equations(v)(0) - If(y Is Nothing, 0, y(i))
                   Next
                   Return r
               End Function
    End Function

    ' Minimises the sum of squares of F(p) from p (changed in place). The step solves
    ' (JᵀJ + diag(d(j) + mu·JᵀJ(j,j)))·s = -JᵀF; mu starts at 0 and is multiplied by factor after a
    ' step that does not lower the sum and divided by it after one that does. A system (isFit
    ' False) has converged when ‖F‖ ≤ eps; a fit when a step is at most eps relative to p, or when
    ' no step lowers the sum any more.
    Private Function LeastSquares(ByVal F As Func(Of Double(), Double()), ByVal p() As Double, ByVal d() As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal factor As Double, ByVal isFit As Boolean) As Boolean
        Dim n As Integer = p.Length, mu As Double = 0
        If factor <= 1 Then factor = 10
        Try
            Dim Fp() As Double = F(p), sum As Double = Norm2(Fp) ^ 2
            For iteration As Integer = 1 To maxIter
                If Not isFit AndAlso Math.Sqrt(sum) <= eps Then Return True
                Dim J(,) As Double = Jacobian(F, p, Fp.Length), JT(,) As Double = Nothing, A(,) As Double = Nothing, g(,) As Double = Nothing
                Math_Matrix_T(J, n, JT)
                Math_Matrix_Mul(JT, J, Fp.Length, A)
                Dim Fc(Fp.Length - 1, 0) As Double
                For i As Integer = 0 To Fp.Length - 1
                    Fc(i, 0) = -Fp(i)
                Next
                Math_Matrix_Mul(JT, Fc, Fp.Length, g)
                Do
                    Dim Md(,) As Double = A.Clone, s(,) As Double = Nothing
                    For i As Integer = 0 To n - 1
                        Md(i, i) += d(i) + mu * Math.Max(A(i, i), 0.000000000001)
                    Next
                    If Math_Matrix_Gauss(Md, n, g, n, s) Then
                        Dim trial(n - 1) As Double, stepSize As Double = 0, size As Double = 0
                        For i As Integer = 0 To n - 1
                            trial(i) = p(i) + s(i, 0)
                            stepSize = Math.Max(stepSize, Math.Abs(s(i, 0)))
                            size = Math.Max(size, Math.Abs(trial(i)))
                        Next
                        Dim Ft() As Double = F(trial), trialSum As Double = Norm2(Ft) ^ 2
                        If trialSum < sum Then
                            trial.CopyTo(p, 0) : Fp = Ft : sum = trialSum
                            mu /= factor
                            If isFit AndAlso stepSize <= eps * (size + eps) Then Return True
                            Exit Do
                        End If
                    End If
                    mu = If(mu = 0, 0.001, mu * factor)
                    If mu > 1.0E+16 Then Return isFit OrElse Math.Sqrt(sum) <= eps
                Loop
            Next
            Return Not isFit AndAlso Math.Sqrt(sum) <= eps
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' Rosenbrock's method: steps along n orthogonal directions grow by a (> 1) after a success and
    ' turn back shrunk by b (-1 < b < 0) after a failure. A stage ends once every direction has had
    ' both, or every step is below eps; the directions are then turned towards the progress made
    ' (Gram–Schmidt) and the steps start again at 0.1. Converged when a stage moves less than eps;
    ' maxIter bounds the sweeps. x ends at the best point found.
    Private Function RosenbrockSearch(ByVal phi As Func(Of Double(), Double), ByVal x() As Double, ByVal a As Double, ByVal b As Double, ByVal eps As Double, ByVal maxIter As Integer) As Boolean
        Dim n As Integer = x.Length, D(,) As Double = Identity(n), delta(n - 1) As Double, progress(n - 1) As Double
        Dim succeeded(n - 1) As Boolean, failed(n - 1) As Boolean
        Dim fx As Double = phi(x)
        For sweep As Integer = 1 To maxIter
            Dim small As Boolean = True, done As Boolean = True
            For j As Integer = 0 To n - 1
                If delta(j) = 0 Then delta(j) = 0.1
                Dim t(n - 1) As Double
                For i As Integer = 0 To n - 1
                    t(i) = x(i) + delta(j) * D(j, i)
                Next
                Dim ft As Double = phi(t)
                If ft < fx Then
                    t.CopyTo(x, 0) : fx = ft
                    progress(j) += delta(j) : delta(j) *= a : succeeded(j) = True
                Else
                    delta(j) *= b : failed(j) = True
                End If
                If Math.Abs(delta(j)) >= eps Then small = False
                If Not (succeeded(j) And failed(j)) Then done = False
            Next
            If small Or done Then
                Dim moved As Double = Norm2(progress)
                If moved < eps Then Return Not Double.IsNaN(fx)
                ' New directions: A(j) = Σ(k ≥ j) progress(k)·D(k), made orthonormal in turn;
                ' without progress along the remaining directions the old ones are kept.
                Dim turned(n - 1, n - 1) As Double
                For j As Integer = 0 To n - 1
                    For k As Integer = j To n - 1
                        For i As Integer = 0 To n - 1
                            turned(j, i) += progress(k) * D(k, i)
                        Next
                    Next
                    For k As Integer = 0 To j - 1
                        Dim dot As Double = 0
                        For i As Integer = 0 To n - 1
                            dot += turned(j, i) * turned(k, i)
                        Next
                        For i As Integer = 0 To n - 1
                            turned(j, i) -= dot * turned(k, i)
                        Next
                    Next
                    Dim length As Double = 0
                    For i As Integer = 0 To n - 1
                        length += turned(j, i) ^ 2
                    Next
                    length = Math.Sqrt(length)
                    If length < 0.000000000001 Then
                        turned = D
                        Exit For
                    End If
                    For i As Integer = 0 To n - 1
                        turned(j, i) /= length
                    Next
                Next
                D = turned
                For j As Integer = 0 To n - 1
                    progress(j) = 0 : delta(j) = 0 : succeeded(j) = False : failed(j) = False
                Next
            End If
        Next
        Return False
    End Function

    ' Regula falsi with the Illinois change for f(a)·f(b) < 0, until the bracket or the last
    ' change of x is at most eps.
    Private Shared Function RegulaFalsi(ByVal f As Func(Of Double, Double), ByVal a As Double, ByVal b As Double, ByVal fa As Double, ByVal fb As Double, ByVal eps As Double, ByVal maxIter As Integer) As Double
        Dim c As Double = a, side As Integer = 0
        For iteration As Integer = 1 To maxIter
            Dim cNew As Double = (a * fb - b * fa) / (fb - fa)
            Dim fc As Double = f(cNew)
            If fc = 0 OrElse Math.Abs(cNew - c) <= eps OrElse Math.Abs(b - a) <= eps Then Return cNew
            c = cNew
            If fc * fb < 0 Then
                a = b : fa = fb
                If side = -1 Then fb /= 2
                side = -1
            Else
                If side = 1 Then fa /= 2
                side = 1
            End If
            b = c : fb = fc
        Next
        Return c
    End Function

    ' Forward J(i, j) = ∂F(i)/∂p(j) by central differences.
    Private Shared Function Jacobian(ByVal F As Func(Of Double(), Double()), ByVal p() As Double, ByVal m As Integer) As Double(,)
        Dim n As Integer = p.Length, Jac(m - 1, n - 1) As Double
        For j As Integer = 0 To n - 1
            Dim h As Double = 0.000006 * Math.Max(Math.Abs(p(j)), 1)
            Dim plus() As Double = p.Clone, minus() As Double = p.Clone
            plus(j) += h : minus(j) -= h
            Dim Fp() As Double = F(plus), Fm() As Double = F(minus)
            For i As Integer = 0 To m - 1
                Jac(i, j) = (Fp(i) - Fm(i)) / (2 * h)
            Next
        Next
        Return Jac
    End Function

    ' The gradient JᵀF of ½‖F‖².
    Private Shared Function Gradient(ByVal F As Func(Of Double(), Double()), ByVal p() As Double, ByVal Fp() As Double) As Double()
        Dim Jac(,) As Double = Jacobian(F, p, Fp.Length), g(p.Length - 1) As Double
        For j As Integer = 0 To p.Length - 1
            For i As Integer = 0 To Fp.Length - 1
                g(j) += Jac(i, j) * Fp(i)
            Next
        Next
        Return g
    End Function

    ' The Newton step s of J·s = -F, through the normal equations when J is not square.
    Private Function NewtonStep(ByVal J(,) As Double, ByVal Fp() As Double, ByRef s() As Double) As Boolean
        Dim m As Integer = Fp.Length, n As Integer = J.GetLength(1), A(,) As Double = J, rhs(m - 1, 0) As Double, x(,) As Double = Nothing
        For i As Integer = 0 To m - 1
            rhs(i, 0) = -Fp(i)
        Next
        If m <> n Then
            Dim JT(,) As Double = Nothing
            Math_Matrix_T(J, n, JT)
            Math_Matrix_Mul(JT, J, m, A)
            Math_Matrix_Mul(JT, rhs, m, rhs)
        End If
        If Not Math_Matrix_Gauss(A, n, rhs, n, x) Then Return False
        s = New Double(n - 1) {}
        For i As Integer = 0 To n - 1
            s(i) = x(i, 0)
        Next
        Return True
    End Function

    ' The largest t in 1, ½, ¼, … (down to 2⁻³⁰) with ‖F(x + t·s)‖ < norm, or 0.
    Private Shared Function LineSearch(ByVal F As Func(Of Double(), Double()), ByVal x() As Double, ByVal s() As Double, ByVal norm As Double) As Double
        Dim t As Double = 1, trial(x.Length - 1) As Double
        For k As Integer = 0 To 30
            For i As Integer = 0 To x.Length - 1
                trial(i) = x(i) + t * s(i)
            Next
            If Norm2(F(trial)) < norm Then Return t
            t /= 2
        Next
        Return 0
    End Function

    Private Shared Function Norm2(ByVal v() As Double) As Double
        Dim sum As Double = 0
        For Each value As Double In v
            sum += value * value
        Next
        Return Math.Sqrt(sum)
    End Function

    Private Shared Function JoinValues(ByVal v() As Double, ByVal separator As String) As String
        Dim s(v.Length - 1) As String
        For i As Integer = 0 To v.Length - 1
            s(i) = v(i).ToString("R")
        Next
        Return String.Join(separator, s)
    End Function
End Class
