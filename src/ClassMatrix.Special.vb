Partial Public Class ClassMatrix
    ''' <summary>Bernoulli numbers B2, B4, ... B18, for the Stirling, digamma and Euler–Maclaurin series.</summary>
    Private ReadOnly Bernoulli2k() As Double = {0, 1 / 6, -1 / 30, 1 / 42, -1 / 30, 5 / 66, -691 / 2730, 7 / 6, -3617 / 510, 43867 / 798}

    ''' <summary>sin(πx), with x reduced to [-1/2, 1/2] first so that it is exact at the integers.</summary>
    Private Function SinPi(ByVal x As Double) As Double
        Dim k As Double = Math.Round(x)
        SinPi = Math.Sin(Math.PI * (x - k))
        If k Mod 2 <> 0 Then SinPi = -SinPi
    End Function

    ''' <summary>
    ''' π^e. Math.PI is π·(1 - 3.8981718325193755E-17), an error that Math.Pow multiplies by e, so it
    ''' is put back.
    ''' </summary>
    Private Function PiPower(ByVal e As Double) As Double
        Return Math.Pow(Math.PI, e) * (1 + e * 3.8981718325193755E-17)
    End Function

    ''' <summary>
    ''' Γ(x). ok is False at the poles 0, -1, -2, ... and where Γ(x) passes the largest Double (x above
    ''' 171.6); the argument itself is then returned, which is what the caller's message shows.
    ''' </summary>
    Public Function Gamma(ByVal x As Double, ByRef ok As Boolean) As Double
        Dim z As Double, d As Double = 1, s As Double = 0, t As Double, lo As Double = 0, c As Double = 0
        If x <= 0 And x = Math.Floor(x) Then
            ok = False
            Return x
        End If
        If x < 0.5 Then
            ' Reflection: Γ(x)Γ(1-x) = π/sin(πx); past the range of Γ(1-x), Γ(x) is below every Double.
            s = Gamma(1 - x, ok)
            s = If(ok, Math.PI / (SinPi(x) * s), 0)
        ElseIf x = Math.Floor(x) And x < 172 Then
            ' (x-1)! multiplied out, exact while it has at most 53 bits.
            s = 1
            For z = 2 To x - 1
                s *= z
            Next
        Else
            ' Stirling's series at z >= 10, brought back by Γ(x) = Γ(x+1)/x. lo keeps what z + 1 rounds
            ' off, so z + lo is exactly x plus the steps, and c what that costs the product d; both
            ' are put back to first order. z^(z-1/2) is taken as t*t so that it does not overflow
            ' before Γ does.
            z = x
            Do While z < 10
                d *= z
                c += lo / z
                t = z + 1
                lo += z - (t - 1)
                z = t
            Loop
            t = Math.Pow(z, z / 2 - 0.25)
            s = t * (t * Math.Exp(-z)) * Math.Sqrt(2 * Math.PI) * Math.Exp(StirlingRest(z)) / d
            s *= 1 + (Math.Log(z) - 0.5 / z) * lo - c
        End If
        ok = Not (Double.IsInfinity(s) Or Double.IsNaN(s))
        If Not ok Then Return x
        Return s
    End Function

    ''' <summary>Regularised lower incomplete gamma P(a,x); ok is False unless a &gt; 0 and x &gt;= 0.</summary>
    Public Function Gamma(ByVal a As Double, ByVal x As Double, ByRef ok As Boolean) As Double
        ok = a > 0 And x >= 0
        If Not ok Then Return 0
        Return IncompleteGamma(a, x, False)
    End Function

    ''' <summary>Stirling's series lnΓ(z) - ((z - 1/2)·ln z - z + ln(2π)/2), for z &gt;= 10.</summary>
    Private Function StirlingRest(ByVal z As Double) As Double
        Dim k As Integer
        For k = 1 To 9
            StirlingRest += Bernoulli2k(k) / (2 * k * (2 * k - 1) * z ^ (2 * k - 1))
        Next
    End Function

    ''' <summary>t - 1 - ln t, by its series in t - 1 near 1, where the difference would lose digits.</summary>
    Private Function LogDeficit(ByVal t As Double) As Double
        Dim u As Double = t - 1, v As Double = -u, k As Integer
        If Math.Abs(u) > 0.25 Then Return u - Math.Log(t)
        For k = 2 To 40
            v *= -u
            LogDeficit += v / k
        Next
    End Function

    ''' <summary>
    ''' x^a·exp(-x)/Γ(a), the factor in front of both incomplete gamma expansions. For a &gt;= 10 it is
    ''' taken as √(a/2π)·exp(-a·(t - 1 - ln t) - StirlingRest(a)) with t = x/a, which keeps the digits
    ''' that exp(a·ln x - x - lnΓ(a)) would lose.
    ''' </summary>
    Private Function GammaPrefix(ByVal a As Double, ByVal x As Double) As Double
        Dim ok As Boolean
        If a >= 10 Then Return Math.Sqrt(a / (2 * Math.PI)) * Math.Exp(-a * LogDeficit(x / a) - StirlingRest(a))
        If x < 700 Then Return Math.Pow(x, a) * Math.Exp(-x) / Gamma(a, ok)
        Return Math.Exp(a * Math.Log(x) - x - Gammln(a))
    End Function

    ''' <summary>
    ''' Continued fraction 1/(b(0) + a(1)/(b(1) + a(2)/(b(2) + ...))), taken from its far end, which
    ''' gathers less rounding than a running product, with the depth doubled until two depths agree.
    ''' </summary>
    Private Function Fraction(ByVal a As Func(Of Integer, Double), ByVal b As Func(Of Integer, Double)) As Double
        Dim n As Integer = 8, k As Integer, t As Double, f As Double, last As Double
        Do
            last = f
            n *= 2
            t = 0
            For k = n To 1 Step -1
                t = a(k) / (b(k) + t)
            Next
            f = 1 / (b(0) + t)
        Loop Until Math.Abs(f - last) <= 2.0E-16 * Math.Abs(f) Or n > 1000000
        Return f
    End Function

    ''' <summary>
    ''' Regularised incomplete gamma P(a,x), or Q(a,x) = 1 - P(a,x) when upper is True, for a &gt; 0 and
    ''' x &gt;= 0: the series for P where x &lt; 1 or x &lt; a, else the continued fraction for Q.
    ''' </summary>
    Private Function IncompleteGamma(ByVal a As Double, ByVal x As Double, ByVal upper As Boolean) As Double
        Dim s As Double, t As Double, n As Integer, q As Double
        ' P(a,0) = 0 and P(a,∞) = 1.
        If x = 0 Or Double.IsInfinity(x) Then Return If(upper = (x = 0), 1, 0)
        If x < 1 Or x < a Then
            ' P = prefix/a · Σ x^n/((a+1)...(a+n))
            t = 1 / a
            s = t
            Do
                n += 1
                t *= x / (a + n)
                s += t
            Loop While s + t > s
            q = s * GammaPrefix(a, x)
            Return If(upper, 1 - q, q)
        End If
        ' Q = prefix / (x + 1 - a - 1(1 - a)/(x + 3 - a - 2(2 - a)/(x + 5 - a - ...)))
        q = GammaPrefix(a, x) * Fraction(Function(k) -k * (k - a), Function(k) x + 2 * k + 1 - a)
        Return If(upper, q, 1 - q)
    End Function

    ''' <summary>Incomplete gamma between the limits b and x: P(a,x) - P(a,b); ok as for P.</summary>
    Public Function GammaP(ByVal a As Double, ByVal b As Double, ByVal x As Double, ByRef ok As Boolean) As Double
        Dim lower As Double = Gamma(a, b, ok)
        If ok Then GammaP = Gamma(a, x, ok) - lower
    End Function

    ''' <summary>ln|Γ(x)|; +∞ at the poles.</summary>
    Public Function Gammln(ByVal x As Double) As Double
        Dim ok As Boolean, g As Double = Gamma(x, ok)
        If ok Then Return Math.Log(Math.Abs(g))
        If x > 0 Then Return MathNet.Numerics.SpecialFunctions.GammaLn(x)
        Return Double.PositiveInfinity
    End Function

    ''' <summary>ψ(x) = Γ'(x)/Γ(x); exactly 0 at the poles 0, -1, -2, ..., which the caller takes as failure.</summary>
    Public Function Digamma(ByVal x As Double) As Double
        Dim z As Double = x, r As Double = 0, s As Double, k As Integer
        If x <= 0 And x = Math.Floor(x) Then Return 0
        ' Reflection: ψ(x) = ψ(1-x) - π·cot(πx).
        If x < 0.5 Then Return Digamma(1 - x) - Math.PI / Math.Tan(Math.PI * (x - Math.Round(x)))
        Do While z < 10
            r += 1 / z
            z += 1
        Loop
        s = Math.Log(z) - 0.5 / z
        For k = 1 To 9
            s -= Bernoulli2k(k) / (2 * k * z ^ (2 * k))
        Next
        Return s - r
    End Function

    ''' <summary>
    ''' Value x in [0, top] at which the rising distribution lower(x) reaches p, by bisection to the
    ''' last digit. Above one half the falling upper(x) = 1 - lower(x) is matched to 1 - p instead,
    ''' which keeps the digits of the upper tail. Shared by the quantile and inverse functions.
    ''' </summary>
    Private Function Quantile(ByVal lower As Func(Of Double, Double), ByVal upper As Func(Of Double, Double), ByVal p As Double, ByVal top As Double) As Double
        Dim lo As Double = 0, hi As Double = Math.Min(1, top), x As Double
        If p <= 0 Then Return 0
        If p >= 1 Then Return top
        Dim below As Func(Of Double, Boolean) = Function(t) If(p <= 0.5, lower(t) < p, upper(t) > 1 - p)
        Do While hi < top AndAlso below(hi)
            lo = hi
            hi *= 2
        Loop
        Do
            x = (lo + hi) / 2
            If x <= lo Or x >= hi Then Return x
            If below(x) Then lo = x Else hi = x
        Loop
    End Function

    ''' <summary>y with P(a,y) = p; 0 (the caller's failure value) unless a &gt; 0 and p is in [0,1].</summary>
    Public Function InverseGamma(ByVal p As Double, ByVal a As Double) As Double
        If a <= 0 Or p < 0 Or p > 1 Then Return 0
        Return Quantile(Function(t) Gamma(a, t, True), Function(t) IncompleteGamma(a, t, True), p, Double.PositiveInfinity)
    End Function

    ''' <summary>B(x,y) = Γ(x)Γ(y)/Γ(x+y); ok is False where Γ(x) or Γ(y) fails.</summary>
    Public Function Beta(ByVal x As Double, ByVal y As Double, ByRef ok As Boolean) As Double
        Dim gx As Double, gy As Double, gxy As Double, okxy As Boolean
        ok = True
        If x > 0 And y > 0 And x + y > 171 Then Return Math.Exp(Gammln(x) + Gammln(y) - Gammln(x + y))
        gx = Gamma(x, ok)
        If ok Then gy = Gamma(y, ok)
        If Not ok Then Return 0
        gxy = Gamma(x + y, okxy)
        ' 1/Γ is 0 at the poles of Γ.
        If Not okxy Then Return 0
        Return gx * gy / gxy
    End Function

    ''' <summary>Regularised incomplete beta I_x(a,b); ok is False unless a, b &gt; 0 and x is in [0,1].</summary>
    Public Function Beta2(ByVal a As Double, ByVal b As Double, ByVal x As Double, ByRef ok As Boolean) As Double
        ok = a > 0 And b > 0 And x >= 0 And x <= 1
        If Not ok Then Return 0
        Return IncompleteBeta(a, b, x)
    End Function

    ''' <summary>
    ''' x^a·(1-x)^b/B(a,b), the factor in front of the incomplete beta fraction; for a, b &gt;= 10 in the
    ''' same Stirling form as GammaPrefix, around x = a/(a+b).
    ''' </summary>
    Private Function BetaPrefix(ByVal a As Double, ByVal b As Double, ByVal x As Double) As Double
        Dim c As Double = a + b, ok As Boolean
        If a >= 10 And b >= 10 Then
            Return Math.Sqrt(a * b / (2 * Math.PI * c)) * Math.Exp(-a * LogDeficit(x * c / a) - b * LogDeficit((1 - x) * c / b) - StirlingRest(a) - StirlingRest(b) + StirlingRest(c))
        End If
        If c < 171 Then Return Math.Pow(x, a) * Math.Pow(1 - x, b) / Beta(a, b, ok)
        Return Math.Exp(a * Math.Log(x) + b * Math.Log(1 - x) - Gammln(a) - Gammln(b) + Gammln(c))
    End Function

    ''' <summary>
    ''' Regularised incomplete beta I_x(a,b) for a, b &gt; 0 and x in [0,1], by Lentz's continued fraction
    ''' below x = (a+1)/(a+b+2) and as 1 - I_(1-x)(b,a) above.
    ''' </summary>
    Private Function IncompleteBeta(ByVal a As Double, ByVal b As Double, ByVal x As Double) As Double
        If x = 0 Or x = 1 Then Return x
        If x > (a + 1) / (a + b + 2) Then Return 1 - IncompleteBeta(b, a, 1 - x)
        ' I = prefix/a / (1 + d1/(1 + d2/(1 + ...))), d(2m) = m(b - m)x/((a + 2m - 1)(a + 2m)),
        ' d(2m+1) = -(a + m)(a + b + m)x/((a + 2m)(a + 2m + 1))
        Return BetaPrefix(a, b, x) / a * Fraction(Function(j) If(j Mod 2 = 0, (j \ 2) * (b - j \ 2) * x / ((a + j - 1) * (a + j)), -(a + j \ 2) * (a + b + j \ 2) * x / ((a + j - 1) * (a + j))), Function(j) 1)
    End Function

    ''' <summary>x with I_x(a,b) = p; 0 (the caller's failure value) unless a, b &gt; 0 and p is in [0,1].</summary>
    Public Function InverseBeta(ByVal a As Double, ByVal b As Double, ByVal p As Double) As Double
        If a <= 0 Or b <= 0 Or p < 0 Or p > 1 Then Return 0
        Return Quantile(Function(t) Beta2(a, b, t, True), Function(t) Beta2(b, a, 1 - t, True), p, 1)
    End Function

    ''' <summary>
    ''' Imaginary error function erfi(x) = 2/√π ∫₀ˣ exp(t²) dt, from its series (all terms of one
    ''' sign). ok is False once it passes the largest Double (|x| above about 26.6).
    ''' </summary>
    Public Function Erfi(ByVal x As Double, ByRef ok As Boolean) As Double
        Dim t As Double = Math.Abs(x), s As Double = t, u As Double, k As Integer
        Do
            k += 1
            t *= x * x / k
            u = t / (2 * k + 1)
            s += u
        Loop While s + u > s
        s *= 2 / Math.Sqrt(Math.PI)
        ok = Not Double.IsInfinity(s)
        Return Math.Sign(x) * s
    End Function

    ''' <summary>
    ''' Si(x) when sine is True, else Ci(|x|). Power series up to 2; above, Lentz's continued
    ''' fraction for E1(ix) = -Ci(x) + i(Si(x) - π/2).
    ''' </summary>
    Private Function SiCi(ByVal x As Double, ByVal sine As Boolean) As Double
        Dim t As Double = Math.Abs(x), si As Double = 0, ci As Double, term As Double = 1, n As Integer
        Dim b As Numerics.Complex, c As Numerics.Complex, d As Numerics.Complex, h As Numerics.Complex, del As Numerics.Complex
        If t = 0 Then Return If(sine, 0, Double.NegativeInfinity)
        If t <= 2 Then
            ci = 0.57721566490153287 + Math.Log(t)
            Do
                ' term = (-1)^(n\2) t^n / n!: odd n belong to Si, even n to Ci.
                n += 1
                term *= t / n
                If n Mod 2 = 0 Then
                    term = -term
                    ci += term / n
                Else
                    si += term / n
                End If
            Loop Until Math.Abs(term) < 1.0E-18
        Else
            b = New Numerics.Complex(1, t)
            c = New Numerics.Complex(1.0E+30, 0)
            d = 1 / b
            h = d
            n = 1
            Do
                n += 1
                b += 2
                d = 1 / (-(n - 1) * (n - 1) * d + b)
                c = b - (n - 1) * (n - 1) / c
                del = c * d
                h *= del
            Loop Until Math.Abs(del.Real - 1) + Math.Abs(del.Imaginary) < 3.0E-16 Or n > 100000
            h *= New Numerics.Complex(Math.Cos(t), -Math.Sin(t))
            ci = -h.Real
            si = Math.PI / 2 + h.Imaginary
        End If
        If sine Then Return Math.Sign(x) * si
        Return ci
    End Function

    ''' <summary>∫ₐᵇ sin(t)/t dt = Si(b) - Si(a).</summary>
    Public Function SinInt(ByVal a As Double, ByVal b As Double) As Double
        Return SiCi(b, True) - SiCi(a, True)
    End Function

    ''' <summary>Ci(b) - Ci(a); a = 0 (the one-argument integralcos) gives Ci(b) itself.</summary>
    Public Function CosInt(ByVal a As Double, ByVal b As Double) As Double
        If a = 0 Then Return SiCi(b, False)
        Return SiCi(b, False) - SiCi(a, False)
    End Function

    ''' <summary>
    ''' n = 0 (the one-argument integralexp): Ei(x) = -PV∫₋ₓ^∞ exp(-t)/t dt. n &gt;= 1: Eₙ(x) = ∫₁^∞
    ''' exp(-xt)/tⁿ dt, NaN for x &lt; 0 or n &lt; 0, which the display reports.
    ''' </summary>
    Public Function ExpInt(ByVal x As Double, ByVal n As Double) As Double
        Dim s As Double = 0, t As Double = 1, u As Double, k As Integer
        If n <> 0 Then
            If x < 0 Or n < 0 Then Return Double.NaN
            Return MathNet.Numerics.SpecialFunctions.ExponentialIntegral(x, CInt(n))
        End If
        If x < 0 Then Return -MathNet.Numerics.SpecialFunctions.ExponentialIntegral(-x, 1)
        If x = 0 Then Return Double.NegativeInfinity
        If x < 40 Then
            ' γ + ln x + Σ x^k/(k·k!)
            Do
                k += 1
                t *= x / k
                u = t / k
                s += u
            Loop While s + u > s
            Return 0.57721566490153287 + Math.Log(x) + s
        End If
        ' exp(x)/x · Σ k!/x^k, stopped at its smallest term
        u = 1
        Do
            s += u
            k += 1
            t = u
            u *= k / x
        Loop While u < t And s + u > s
        Return Math.Exp(x) / x * s
    End Function

    ''' <summary>Airy function Ai(x).</summary>
    Public Function Ai(ByVal x As Double) As Double
        Return MathNet.Numerics.SpecialFunctions.AiryAi(x)
    End Function

    ''' <summary>Airy function Bi(x).</summary>
    Public Function Bi(ByVal x As Double) As Double
        Return MathNet.Numerics.SpecialFunctions.AiryBi(x)
    End Function

    ''' <summary>
    ''' Riemann ζ(x): Euler–Maclaurin summation with ten terms for x &gt;= 0, the functional equation
    ''' below 0; +∞ at the pole 1.
    ''' </summary>
    Public Function Zeta(ByVal x As Double) As Double
        Dim s As Double = 0, f As Double, j As Integer, ok As Boolean, g As Double
        If x = 1 Then Return Double.PositiveInfinity
        If x < 0 Then
            ' ζ(x) = 2^x π^(x-1) sin(πx/2) Γ(1-x) ζ(1-x)
            g = Gamma(1 - x, ok)
            If Not ok Then Return Double.NaN
            Return Math.Pow(2, x) * PiPower(x - 1) * SinPi(x / 2) * g * Zeta(1 - x)
        End If
        For j = 9 To 1 Step -1
            s += Math.Pow(j, -x)
        Next
        s += Math.Pow(10, 1 - x) / (x - 1) + Math.Pow(10, -x) / 2
        ' f = x(x+1)...(x+2j-2) · 10^(-x-2j+1) / (2j)!
        f = x * Math.Pow(10, -x - 1) / 2
        For j = 1 To 9
            s += Bernoulli2k(j) * f
            f *= (x + 2 * j - 1) * (x + 2 * j) / ((2 * j + 1) * (2 * j + 2) * 100)
        Next
        Return s
    End Function

    ''' <summary>Bₙ (B₁ = -1/2); for even n from Bₙ = (-1)^(n/2+1) · 2 · n! · ζ(n) / (2π)ⁿ.</summary>
    Public Function BernoulliNumber(ByVal n As Integer) As Double
        Dim ok As Boolean, f As Double
        If n = 0 Then Return 1
        If n = 1 Then Return -0.5
        If n Mod 2 = 1 Then Return 0
        f = Gamma(n + 1, ok) / Math.Pow(2, n) / PiPower(n)
        If Not ok Then f = Math.Exp(Gammln(n + 1) - n * Math.Log(2 * Math.PI))
        f *= 2 * Zeta(n)
        If (n \ 2) Mod 2 = 0 Then f = -f
        Return f
    End Function

    ''' <summary>In place: every element x of the m-row X becomes Jₙ(x).</summary>
    Public Sub Bessel1(ByRef X(,) As Double, ByVal m As Integer, ByVal n As Integer)
        Dim i As Integer, j As Integer
        For i = 0 To m - 1
            For j = 0 To X.Length \ m - 1
                X(i, j) = MathNet.Numerics.SpecialFunctions.BesselJ(n, X(i, j))
            Next
        Next
    End Sub

    ''' <summary>In place: every element x of the m-row X becomes Yₙ(x) (NaN for x &lt; 0).</summary>
    Public Sub Bessel2(ByRef X(,) As Double, ByVal m As Integer, ByVal n As Integer)
        Dim i As Integer, j As Integer
        For i = 0 To m - 1
            For j = 0 To X.Length \ m - 1
                X(i, j) = MathNet.Numerics.SpecialFunctions.BesselY(n, X(i, j))
            Next
        Next
    End Sub

    ''' <summary>
    ''' Euler's transformation of an alternating series, one term per call (jterm counts from 1). sum
    ''' is the running result; wksp (indices 1 .. jterm + 1) and nterm carry the state between calls.
    ''' </summary>
    Public Sub EulerSum(ByRef sum As Double, ByVal term As Double, ByVal jterm As Integer, ByRef wksp() As Double, ByRef nterm As Integer)
        Dim j As Integer, tmp As Double, dum As Double
        If jterm = 1 Then
            nterm = 1
            wksp(1) = term
            sum = 0.5 * term
            Exit Sub
        End If
        ' Row of successive averages, the newest term in front.
        tmp = wksp(1)
        wksp(1) = term
        For j = 1 To nterm - 1
            dum = wksp(j + 1)
            wksp(j + 1) = 0.5 * (wksp(j) + tmp)
            tmp = dum
        Next
        wksp(nterm + 1) = 0.5 * (wksp(nterm) + tmp)
        ' The row grows while its last difference still shrinks.
        If Math.Abs(wksp(nterm + 1)) <= Math.Abs(wksp(nterm)) Then
            nterm += 1
            sum += 0.5 * wksp(nterm)
        Else
            sum += wksp(nterm + 1)
        End If
    End Sub

    ''' <summary>Two-sided Student t distribution P(|T| &lt; t) with n degrees of freedom.</summary>
    Private Function StudentTwoSided(ByVal t As Double, ByVal n As Double) As Double
        If t <= 0 Then Return 0
        Return Beta2(0.5, n / 2, t * t / (n + t * t), True)
    End Function

    ''' <summary>P(|T| &lt; x) with n degrees of freedom for every element of the m-row x, in a new array.</summary>
    Public Function Tdis(ByVal x(,) As Double, ByVal n As Double, ByVal m As Integer) As Double(,)
        Dim r(m - 1, x.Length \ m - 1) As Double, i As Integer, j As Integer
        For i = 0 To m - 1
            For j = 0 To x.Length \ m - 1
                r(i, j) = StudentTwoSided(x(i, j), n)
            Next
        Next
        Return r
    End Function

    ''' <summary>Two-sided t quantile: t with P(|T| &lt; t) = p, the inverse of Tdis.</summary>
    Public Function TdisP(ByVal p As Double, ByVal n As Double) As Double
        Return Quantile(Function(t) StudentTwoSided(t, n), Function(t) Beta2(n / 2, 0.5, n / (n + t * t), True), p, Double.PositiveInfinity)
    End Function

    ''' <summary>Chi-square quantile: x with P(n/2, x/2) = p (the x2dis distribution).</summary>
    Public Function X2disp(ByVal p As Double, ByVal n As Double) As Double
        Return 2 * InverseGamma(p, n / 2)
    End Function

    ''' <summary>F quantile: x with I(n1·x/(n1·x+n2); n1/2, n2/2) = p (the fdis distribution).</summary>
    Public Function FdisP(ByVal p As Double, ByVal n1 As Double, ByVal n2 As Double) As Double
        Return Quantile(Function(f) Beta2(n1 / 2, n2 / 2, n1 * f / (n1 * f + n2), True), Function(f) Beta2(n2 / 2, n1 / 2, n2 / (n2 + n1 * f), True), p, Double.PositiveInfinity)
    End Function

    ''' <summary>Standard normal quantile Φ⁻¹(p).</summary>
    Public Function NorDisp(ByVal p As Double) As Double
        Return MathNet.Numerics.Distributions.Normal.InvCDF(0, 1, p)
    End Function

    ''' <summary>Beta(a,b) distribution function at x; NaN, which the display reports, unless a, b &gt; 0.</summary>
    Public Function BetaDis3(ByVal x As Double, ByVal a As Double, ByVal b As Double) As Double
        Dim ok As Boolean
        BetaDis3 = Beta2(a, b, Math.Min(Math.Max(x, 0), 1), ok)
        If Not ok Then Return Double.NaN
    End Function

    ''' <summary>Binomial distribution function P(X &lt;= k) for n trials of probability p.</summary>
    Public Function Binomial(ByVal k As Double, ByVal p As Double, ByVal n As Double) As Double
        k = Math.Floor(k)
        If k < 0 Then Return 0
        If k >= n Then Return 1
        Return Beta2(n - k, k + 1, 1 - p, True)
    End Function

    ''' <summary>Mean and sample variance (divided by n - 1) of every element of x.</summary>
    Private Sub MeanVariance(ByVal x(,) As Double, ByRef mean As Double, ByRef variance As Double)
        Dim v As Double
        mean = 0
        variance = 0
        For Each v In x
            mean += v
        Next
        mean /= x.Length
        For Each v In x
            variance += (v - mean) ^ 2
        Next
        variance /= x.Length - 1
    End Sub

    ''' <summary>
    ''' 1×2 interval for the mean of x at confidence level p: t quantile and sample deviation when sigma
    ''' is not given, normal quantile and sigma when it is. NaN (reported by the display) unless p is
    ''' in (0,1).
    ''' </summary>
    Public Function NormalDistributionConfidenceInterval(ByVal x(,) As Double, ByVal m As Integer, ByVal p As Double, Optional ByVal sigma As Double = Double.NaN) As Double(,)
        Dim mean As Double, variance As Double, half As Double
        MeanVariance(x, mean, variance)
        If Double.IsNaN(sigma) Then
            half = TdisP(p, x.Length - 1) * Math.Sqrt(variance / x.Length)
        Else
            half = NorDisp((1 + p) / 2) * sigma / Math.Sqrt(x.Length)
        End If
        If p <= 0 Or p >= 1 Then half = Double.NaN
        Return New Double(,) {{mean - half, mean + half}}
    End Function

    ''' <summary>
    ''' 1×2 interval for mean(x) - mean(y) at confidence level conf: pooled sample variance and t
    ''' quantile when the deviations sx, sy are not given, normal quantile when they are.
    ''' </summary>
    Public Function DoubleNormalDistributionConfidenceInterval(ByVal x(,) As Double, ByVal mx As Integer, ByVal y(,) As Double, ByVal my As Integer, ByVal conf As Double, Optional ByVal sx As Double = Double.NaN, Optional ByVal sy As Double = Double.NaN) As Double(,)
        Dim meanX As Double, varX As Double, meanY As Double, varY As Double, half As Double
        Dim nx As Integer = x.Length, ny As Integer = y.Length
        MeanVariance(x, meanX, varX)
        MeanVariance(y, meanY, varY)
        If Double.IsNaN(sx) Or Double.IsNaN(sy) Then
            half = TdisP(conf, nx + ny - 2) * Math.Sqrt(((nx - 1) * varX + (ny - 1) * varY) / (nx + ny - 2) * (1 / nx + 1 / ny))
        Else
            half = NorDisp((1 + conf) / 2) * Math.Sqrt(sx * sx / nx + sy * sy / ny)
        End If
        If conf <= 0 Or conf >= 1 Then half = Double.NaN
        Return New Double(,) {{meanX - meanY - half, meanX - meanY + half}}
    End Function

    ''' <summary>The columns of D (samples 0 .. nUpper, variables 0 .. kUpper) as arrays.</summary>
    Private Function Columns(ByVal D(,) As Double, ByVal nUpper As Integer, ByVal kUpper As Integer) As Double()()
        Dim c(kUpper)() As Double, i As Integer, j As Integer
        For j = 0 To kUpper
            c(j) = New Double(nUpper) {}
            For i = 0 To nUpper
                c(j)(i) = D(i, j)
            Next
        Next
        Return c
    End Function

    ''' <summary>Pearson correlation matrix of the columns of D.</summary>
    Public Function DataPearson(ByVal D(,) As Double, ByVal nUpper As Integer, ByVal kUpper As Integer) As Double(,)
        Return MathNet.Numerics.Statistics.Correlation.PearsonMatrix(Columns(D, nUpper, kUpper)).ToArray()
    End Function

    ''' <summary>Spearman rank correlation matrix of the columns of D (ties get their mean rank).</summary>
    Public Function DataSpearman(ByVal D(,) As Double, ByVal nUpper As Integer, ByVal kUpper As Integer) As Double(,)
        Return MathNet.Numerics.Statistics.Correlation.SpearmanMatrix(Columns(D, nUpper, kUpper)).ToArray()
    End Function

    ''' <summary>First value of the generator x ← (a·x + b) mod m: the seed brought into [0, m).</summary>
    Private Function LcgStart(ByVal seed As Long, ByVal m As Long) As Long
        LcgStart = seed Mod m
        If LcgStart < 0 Then LcgStart += m
    End Function

    ''' <summary>
    ''' 1×n row of u + r·x/m from the generator x ← (a·x + b) mod m started at the seed; NaN (reported by
    ''' the display) for m &lt; 1.
    ''' </summary>
    Public Function RandLCG(ByVal a As Long, ByVal b As Long, ByVal m As Long, ByVal seed As Long, ByVal u As Double, ByVal r As Double, ByVal n As Integer) As Double(,)
        Dim ret(0, n - 1) As Double, x As Long, i As Integer
        If m < 1 Then Return New Double(,) {{Double.NaN}}
        x = LcgStart(seed, m)
        For i = 0 To n - 1
            x = (a * x + b) Mod m
            ret(0, i) = u + r * x / m
        Next
        Return ret
    End Function

    ''' <summary>1×n row of normal numbers mu + sigma·z, z by Box–Muller from pairs of the same generator.</summary>
    Public Function RandNormalDistribution(ByVal a As Long, ByVal b As Long, ByVal m As Long, ByVal seed As Long, ByVal mu As Double, ByVal sigma As Double, ByVal n As Integer) As Double(,)
        Dim ret(0, n - 1) As Double, x As Long, i As Integer, u1 As Double, u2 As Double, radius As Double
        If m < 1 Then Return New Double(,) {{Double.NaN}}
        x = LcgStart(seed, m)
        For i = 0 To n - 1 Step 2
            x = (a * x + b) Mod m
            u1 = 1 - x / m
            x = (a * x + b) Mod m
            u2 = x / m
            radius = Math.Sqrt(-2 * Math.Log(u1))
            ret(0, i) = mu + sigma * radius * Math.Cos(2 * Math.PI * u2)
            If i + 1 < n Then ret(0, i + 1) = mu + sigma * radius * Math.Sin(2 * Math.PI * u2)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' 1×n row of the Halton (van der Corput) sequence in the given base, from index 1 (base 2: 0.5,
    ''' 0.25, 0.75, ...); NaN (reported by the display) for a base below 2.
    ''' </summary>
    Public Function RandHalton(ByVal base As Long, ByVal n As Integer) As Double(,)
        Dim ret(0, n - 1) As Double, i As Long, k As Long, f As Double, v As Double
        If base < 2 Then Return New Double(,) {{Double.NaN}}
        For i = 1 To n
            k = i
            f = 1
            v = 0
            Do While k > 0
                f /= base
                v += f * (k Mod base)
                k \= base
            Loop
            ret(0, i - 1) = v
        Next
        Return ret
    End Function
End Class
