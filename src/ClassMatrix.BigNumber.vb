Partial Public Class ClassMatrix
    ' Numbers travel as decimal strings (an optional sign, digits and an optional fraction), and
    ' integers for FormNumber's limb joins as Long() limbs of base 10^9, least significant first.
    ' The functions without a digits argument give FunctionDecimals decimals: bglog10 divides
    ' their logarithm by ln 10 (MyLog10.sym) to 300 decimals, so they carry ten more.
    Private Const FunctionDecimals As Integer = 310

    ''' <summary>
    ''' op 1 a+b, 2 a-b, 3 a*b, 4 a/b rounded to digits decimals, 5 the product of the integers a..b
    ''' (bgfactorial(n) passes 1 and n; b = a-1 gives 1), 6 gcd, 7 a mod b, 8 lcm. "" on bad data.
    ''' </summary>
    Public Function BigNumberRun(ByVal a As String, ByVal b As String, ByVal digits As Integer, ByRef op As Short) As String
        Dim x, y As BigInteger, xScale, yScale As Integer
        If Not ParseDecimal(a, x, xScale) OrElse Not ParseDecimal(b, y, yScale) Then Return ""
        Dim scale As Integer = Math.Max(xScale, yScale)
        x *= BigInteger.Pow(10, scale - xScale)
        y *= BigInteger.Pow(10, scale - yScale)
        Select Case op
            Case 1
                Return DecimalText(x + y, scale)
            Case 2
                Return DecimalText(x - y, scale)
            Case 3
                Return DecimalText(x * y, 2 * scale)
            Case 4
                If y.IsZero Then Return ""
                digits = Math.Max(digits, 0)
                Return DecimalText(RoundDivide(x * BigInteger.Pow(10, digits), y), digits)
        End Select
        ' The integer operations take whole numbers only.
        Dim unit As BigInteger = BigInteger.Pow(10, scale)
        If Not (x Mod unit).IsZero OrElse Not (y Mod unit).IsZero Then Return ""
        x /= unit
        y /= unit
        Select Case op
            Case 5
                If y < x - 1 Then Return ""
                Return ProductRange(x, y).ToString
            Case 6
                Return BigInteger.GreatestCommonDivisor(x, y).ToString
            Case 7
                If y.IsZero Then Return ""
                Return (x Mod y).ToString
            Case 8
                If x.IsZero OrElse y.IsZero Then Return "0"
                Return (BigInteger.Abs(x * y) / BigInteger.GreatestCommonDivisor(x, y)).ToString
        End Select
        Return ""
    End Function

    Public MyLog10 As String = ""

    ''' <summary>
    ''' type 1 binary to decimal, 2 binary to hex, 3 decimal to binary, 4 decimal to hex, 5 hex to
    ''' binary, 6 hex to decimal; signed and fractional numbers. A fraction into or out of decimal
    ''' stops after digits places; between binary and hex it is exact. "" on a bad digit.
    ''' </summary>
    Public Function Cov_2_10_16(ByVal s As String, ByVal digits As Integer, ByVal type As Integer) As String
        If type < 1 OrElse type > 6 OrElse s Is Nothing Then Return ""
        Dim fromBases() As Integer = {2, 2, 10, 10, 16, 16}, toBases() As Integer = {10, 16, 2, 16, 2, 10}
        Dim fromBase As Integer = fromBases(type - 1), toBase As Integer = toBases(type - 1)
        If type = 2 OrElse type = 5 Then digits = Integer.MaxValue
        Dim negative As Boolean = s.StartsWith("-")
        If negative Then s = s.Substring(1)
        Dim parts() As String = s.Split("."c)
        If parts.Length > 2 OrElse s.Replace(".", "") = "" Then Return ""
        Dim whole As BigInteger = 0, fraction As BigInteger = 0, denominator As BigInteger = 1
        For Each c As Char In s
            If c = "."c Then Continue For
            Dim digit As Integer = "0123456789abcdef".IndexOf(Char.ToLower(c))
            If digit < 0 OrElse digit >= fromBase Then Return ""
        Next
        For Each c As Char In parts(0)
            whole = whole * fromBase + "0123456789abcdef".IndexOf(Char.ToLower(c))
        Next
        If parts.Length = 2 Then
            For Each c As Char In parts(1)
                fraction = fraction * fromBase + "0123456789abcdef".IndexOf(Char.ToLower(c))
                denominator *= fromBase
            Next
        End If
        Dim text As String = DigitsInBase(whole, toBase)
        Dim fractionText As New System.Text.StringBuilder
        Do While Not fraction.IsZero AndAlso fractionText.Length < digits
            fraction *= toBase
            fractionText.Append("0123456789ABCDEF"(CInt(fraction / denominator)))
            fraction = fraction Mod denominator
        Loop
        Dim tail As String = fractionText.ToString.TrimEnd("0"c)
        If tail <> "" Then text &= "." & tail
        If negative AndAlso text.Trim("0"c, "."c) <> "" Then text = "-" & text
        Return text
    End Function

    Public Function BigNumberArctan(ByVal x As String) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) Then Return ""
        Dim w As Integer = FunctionDecimals + 20
        Return DecimalText(RoundScale(AtanRatio(a, BigInteger.Pow(10, scale), w), w, FunctionDecimals), FunctionDecimals)
    End Function

    ''' <summary>arccot x = atan(1/x), as the matrix console's acot; arccot 0 = π/2.</summary>
    Public Function BigNumberArccot(ByVal x As String) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) Then Return ""
        Dim w As Integer = FunctionDecimals + 20
        Return DecimalText(RoundScale(AtanRatio(BigInteger.Pow(10, scale), a, w), w, FunctionDecimals), FunctionDecimals)
    End Function

    Public Function BigNumberArcsin(ByVal x As String) As String
        Dim w As Integer = FunctionDecimals + 20
        Dim angle As BigInteger
        If Not ArcsinFixed(x, w, angle) Then Return ""
        Return DecimalText(RoundScale(angle, w, FunctionDecimals), FunctionDecimals)
    End Function

    Public Function BigNumberArccos(ByVal x As String) As String
        Dim w As Integer = FunctionDecimals + 20
        Dim angle As BigInteger
        If Not ArcsinFixed(x, w, angle) Then Return ""
        Return DecimalText(RoundScale(PiFixed(w) / 2 - angle, w, FunctionDecimals), FunctionDecimals)
    End Function

    ''' <summary>Natural logarithm of x &gt; 0.</summary>
    Public Function BigNumberLog(ByVal x As String) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) OrElse a.Sign <= 0 Then Return ""
        Dim w As Integer = FunctionDecimals + 20
        Return DecimalText(RoundScale(LnFixed(a, BigInteger.Pow(10, scale), w), w, FunctionDecimals), FunctionDecimals)
    End Function

    Public Function BigNumberExp(ByVal x As String) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) Then Return ""
        ' Decimals enough for the whole part of e^x come on top.
        Dim w As Integer = FunctionDecimals + 20 + ExpDigits(a, scale)
        Return DecimalText(RoundScale(ExpFixed(ToFixed(a, scale, w), w), w, FunctionDecimals), FunctionDecimals)
    End Function

    ''' <summary>
    ''' type 1 asinh, 2 acosh (x ≥ 1), 4 atanh (|x| &lt; 1), 8 acoth (|x| &gt; 1); -1 sinh, -2 cosh,
    ''' -4 tanh, -8 coth (x ≠ 0). "" outside the domain.
    ''' </summary>
    Public Function BigNumberHyperbolic(ByVal x As String, ByVal type As Integer) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) Then Return ""
        Dim w As Integer = FunctionDecimals + 20
        Dim one As BigInteger = BigInteger.Pow(10, w), unit As BigInteger = BigInteger.Pow(10, scale)
        Dim result As BigInteger
        Select Case type
            Case 1, 2
                ' ln(|x| + √(x² ± 1)), odd for asinh.
                If type = 2 AndAlso a < unit Then Return ""
                Dim root As BigInteger = IntegerRoot((a * a + If(type = 1, 1, -1) * unit * unit) * one * one / (unit * unit), 2)
                result = LnFixed(BigInteger.Abs(a) * one / unit + root, one, w)
                If a.Sign < 0 Then result = -result
            Case 4, 8
                ' ½·ln((1 + x)/(1 - x)) and ½·ln((x + 1)/(x - 1)).
                If type = 4 AndAlso BigInteger.Abs(a) >= unit OrElse type = 8 AndAlso BigInteger.Abs(a) <= unit Then Return ""
                result = LnFixed(BigInteger.Abs(unit + a), BigInteger.Abs(unit - a), w) / 2
            Case -1, -2, -4, -8
                If type = -8 AndAlso a.IsZero Then Return ""
                ' e^|x| and e^-|x|; sinh, tanh and coth are odd.
                w += ExpDigits(BigInteger.Abs(a), scale)
                one = BigInteger.Pow(10, w)
                Dim up As BigInteger = ExpFixed(ToFixed(BigInteger.Abs(a), scale, w), w)
                Dim down As BigInteger = one * one / up
                Select Case type
                    Case -1 : result = (up - down) / 2
                    Case -2 : result = (up + down) / 2
                    Case -4 : result = (up - down) * one / (up + down)
                    Case Else : result = (up + down) * one / (up - down)
                End Select
                If a.Sign < 0 AndAlso type <> -2 Then result = -result
            Case Else
                Return ""
        End Select
        Return DecimalText(RoundScale(result, w, FunctionDecimals), FunctionDecimals)
    End Function

    ''' <summary>type 1 sin, 2 cos, 3 tan, 4 cot (x ≠ 0).</summary>
    Public Function BigNumberTriCal(ByVal x As String, ByVal type As Integer) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) OrElse type < 1 OrElse type > 4 Then Return ""
        If type = 4 AndAlso a.IsZero Then Return ""
        Dim w As Integer = FunctionDecimals + 20
        Dim sine, cosine, result As BigInteger
        Do
            SinCosFixed(ToFixed(a, scale, w), w, sine, cosine)
            If type < 3 Then
                result = If(type = 1, sine, cosine)
                Exit Do
            End If
            ' A quotient by a small divisor loses twice the divisor's leading zero decimals, so
            ' those are added and the sum run again.
            Dim divisor As BigInteger = If(type = 3, cosine, sine)
            Dim zeros As Integer = w - BigInteger.Abs(divisor).ToString.Length
            If Not divisor.IsZero AndAlso w >= FunctionDecimals + 20 + 2 * zeros Then
                result = If(type = 3, sine, cosine) * BigInteger.Pow(10, w) / divisor
                Exit Do
            End If
            w = FunctionDecimals + 25 + 2 * zeros
        Loop
        Return DecimalText(RoundScale(result, w, FunctionDecimals), FunctionDecimals)
    End Function

    ''' <summary>
    ''' Γ(x): exact (x-1)! for a whole x &gt; 0, "" at 0 and the negative integers. Otherwise Γ(f) of
    ''' the fraction f in (0, 1) times (or, for x &lt; 0, divided by) the exact product that
    ''' carries f to x.
    ''' </summary>
    Public Function BigNumberGamma(ByVal x As String) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) Then Return ""
        Dim unit As BigInteger = BigInteger.Pow(10, scale)
        Dim whole As BigInteger = BigInteger.Divide(a, unit)
        Dim fraction As BigInteger = a - whole * unit
        If fraction.Sign < 0 Then
            fraction += unit
            whole -= 1
        End If
        If fraction.IsZero Then
            If whole.Sign <= 0 Then Return ""
            Return ProductRange(1, whole - 1).ToString
        End If
        ' The factors f, f+1, ..., x-1 for x > 1, or x, x+1, ..., f-1 for x < 0, as multiples of
        ' 1/unit.
        Dim factors As New List(Of BigInteger)
        Dim k As BigInteger = 0
        Do While k < whole
            factors.Add(fraction + k * unit)
            k += 1
        Loop
        k = whole
        Do While k < 0
            factors.Add(fraction + k * unit)
            k += 1
        Loop
        Dim product As BigInteger = ProductOf(factors)
        Dim productScale As BigInteger = BigInteger.Pow(unit, factors.Count)
        ' Decimals enough for the size of the product (x > 1) or of its inverse (x < 0).
        Dim size As Integer = BigInteger.Abs(product).ToString.Length - productScale.ToString.Length
        If whole.Sign < 0 Then size = -size
        Dim w As Integer = FunctionDecimals + 22 + Math.Max(size, 0)
        Dim result As BigInteger = GammaUnitFixed(fraction, unit, w)
        If whole.Sign < 0 Then
            result = result * productScale / product
        Else
            result = result * product / productScale
        End If
        Return DecimalText(RoundScale(result, w, FunctionDecimals), FunctionDecimals)
    End Function

    ''' <summary>π truncated to digits decimals.</summary>
    Public Function BigNumberGetPi(ByVal digits As Integer) As String
        If digits < 0 Then Return ""
        Return DecimalText(TruncatedDigits(AddressOf PiFixed, digits), digits, True)
    End Function

    ''' <summary>e truncated to digits decimals.</summary>
    Public Function BigNumberGetE(ByVal digits As Integer) As String
        If digits < 0 Then Return ""
        Return DecimalText(TruncatedDigits(AddressOf EFixed, digits), digits, True)
    End Function

    ''' <summary>
    ''' The product x·(x-n)·(x-2n)··· of the factors above 0 (n = 1: x!, also for a fractional
    ''' x), rounded to digits decimals; x = 0 gives 1. "" for x &lt; 0 or n &lt; 1.
    ''' </summary>
    Public Function BigNumberContinueMul(ByVal x As String, ByVal n As Long, ByVal digits As Integer) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) OrElse a.Sign < 0 OrElse n < 1 OrElse digits < 0 Then Return ""
        Dim stepSize As BigInteger = n * BigInteger.Pow(10, scale)
        Dim factors As New List(Of BigInteger)
        Do While a.Sign > 0
            factors.Add(a)
            a -= stepSize
        Loop
        Dim productScale As Integer = scale * factors.Count
        Return DecimalText(RoundScale(ProductOf(factors), productScale, digits), digits)
    End Function

    ''' <summary>The sum of the factorials a! + (a+1)! + ... + b!, for 0 &lt; a ≤ b.</summary>
    Public Function Factorials_(ByVal a As Long, ByVal b As Long) As String
        Dim factorial As BigInteger = ProductRange(1, a)
        Dim sum As BigInteger = factorial
        For k As Long = a + 1 To b
            factorial *= k
            sum += factorial
        Next
        Return sum.ToString
    End Function

    ''' <summary>
    ''' n! to digits significant digits, as d.ddd…E+exponent, or exact when it has no more digits.
    ''' Below the working precision n! is multiplied out; above it ln n! comes from Stirling's
    ''' series n·ln n - n + ½·ln(2πn) + Σ B(2k)/(2k(2k-1)·n^(2k-1)).
    ''' </summary>
    Public Function FactorialSpeed_(ByVal n As String, ByVal digits As String) As String
        Dim number As BigInteger, scale, significant As Integer
        If Not ParseDecimal(n, number, scale) OrElse scale > 0 OrElse number.Sign < 0 Then Return ""
        If Not Integer.TryParse(digits, significant) OrElse significant < 1 Then Return ""
        Dim w As Integer = significant + 20 + number.ToString.Length
        Dim mantissa As BigInteger, exponent As BigInteger
        If number < w Then
            Dim factorial As BigInteger = ProductRange(1, number)
            exponent = factorial.ToString.Length - 1
            If exponent < significant Then Return factorial.ToString
            mantissa = RoundScale(factorial, CInt(exponent), significant - 1)
        Else
            Dim one As BigInteger = BigInteger.Pow(10, w)
            Dim lnN As BigInteger = LnFixed(number, 1, w)
            Dim lnFactorial As BigInteger = number * lnN + lnN / 2 - number * one + LnFixed(2 * PiFixed(w), one, w) / 2
            ' Bernoulli numbers from the tangent numbers T(k) = zigzag(2k-1):
            ' B(2k) = (-1)^(k+1)·2k·T(k) / (4^k·(4^k - 1)). The count is judged from |B(2k)| ≈
            ' 2·(2k)!/(2π)^(2k) in logarithms.
            Dim terms As Integer = 0, logTerm As Double = 0, logN As Double = BigInteger.Log10(number)
            Do
                terms += 1
                logTerm += Math.Log10((2 * terms - 1) * 2 * terms)
            Loop Until Math.Log10(2) + logTerm - 2 * terms * Math.Log10(2 * Math.PI) - Math.Log10(2 * terms * (2 * terms - 1)) - (2 * terms - 1) * logN < -w - 2
            Dim zigzag() As BigInteger = ZigzagNumbers(2 * terms)
            For k As Integer = 1 To terms
                Dim power4 As BigInteger = BigInteger.Pow(4, k)
                Dim term As BigInteger = 2 * k * zigzag(2 * k - 1) * one / (power4 * (power4 - 1) * 2 * k * (2 * k - 1) * BigInteger.Pow(number, 2 * k - 1))
                If k Mod 2 = 1 Then lnFactorial += term Else lnFactorial -= term
            Next
            ' log10 n! = exponent + f, and the mantissa is 10^f.
            Dim log10 As BigInteger = lnFactorial * one / LnFixed(10, 1, w)
            exponent = log10 / one
            Dim f As BigInteger = (log10 - exponent * one) * LnFixed(10, 1, w) / one
            mantissa = RoundScale(ExpFixed(f, w), w, significant - 1)
        End If
        If mantissa.ToString.Length > significant Then
            mantissa /= 10
            exponent += 1
        End If
        Dim text As String = mantissa.ToString
        If text.Length > 1 Then text = text.Substring(0, 1) & "." & text.Substring(1)
        Return text & "E+" & exponent.ToString
    End Function

    ''' <summary>
    ''' x^n: exact for a whole n ≥ 0; for a negative whole n or (x &gt; 0) a fractional n rounded
    ''' to FunctionDecimals decimals. "" for 0 to a negative power or a negative x to a fraction.
    ''' </summary>
    Public Function BigNumberPow6(ByVal x As String, ByVal n As String) As String
        Dim a, b As BigInteger, xScale, nScale As Integer
        If Not ParseDecimal(x, a, xScale) OrElse Not ParseDecimal(n, b, nScale) Then Return ""
        Dim nUnit As BigInteger = BigInteger.Pow(10, nScale)
        If (b Mod nUnit).IsZero Then
            If BigInteger.Abs(b / nUnit) > Integer.MaxValue Then Return ""
            Dim power As Integer = CInt(b / nUnit)
            If power >= 0 Then Return DecimalText(BigInteger.Pow(a, power), xScale * power)
            If a.IsZero Then Return ""
            Return DecimalText(RoundDivide(BigInteger.Pow(BigInteger.Pow(10, xScale), -power) * BigInteger.Pow(10, FunctionDecimals), BigInteger.Pow(a, -power)), FunctionDecimals)
        End If
        If a.Sign < 0 Then Return ""
        If a.IsZero Then Return If(b.Sign > 0, "0", "")
        ' e^(n·ln x), with decimals enough for the whole part of the result.
        Dim size As Double = (BigInteger.Log10(a) - xScale) * CDbl(b) / CDbl(nUnit)
        Dim w As Integer = FunctionDecimals + 20 + CInt(Math.Max(size, 0))
        Dim exponent As BigInteger = LnFixed(a, BigInteger.Pow(10, xScale), w) * b / nUnit
        Return DecimalText(RoundScale(ExpFixed(exponent, w), w, FunctionDecimals), FunctionDecimals)
    End Function

    ''' <summary>
    ''' The n-th root of x (|n| ≤ 9, n ≠ 0; a negative x only for an odd n) rounded to digits
    ''' decimals. The whole part of a root of an integer is exact, so is the rounding.
    ''' </summary>
    Public Function BigNumberSqrt2(ByVal x As String, ByVal n As Integer, ByVal digits As Integer) As String
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) OrElse n = 0 OrElse digits < 0 Then Return ""
        If a.Sign < 0 AndAlso n Mod 2 = 0 Then Return ""
        If a.IsZero Then Return If(n > 0, "0", "")
        ' x^(1/n)·10^(digits+1) = (p/q)^(1/|n|)·10^(digits+1), floored.
        Dim p As BigInteger = BigInteger.Abs(a), q As BigInteger = BigInteger.Pow(10, scale)
        If n < 0 Then
            Dim swap As BigInteger = p
            p = q
            q = swap
        End If
        Dim root As BigInteger = IntegerRoot(p * BigInteger.Pow(10, Math.Abs(n) * (digits + 1)) / q, Math.Abs(n))
        root = (root + 5) / 10
        If a.Sign < 0 Then root = -root
        Return DecimalText(root, digits)
    End Function

    ''' <summary>1 for a perfect square, -1 otherwise (the test is exact).</summary>
    Public Function BigNumberIsSqureNumber(ByVal n() As Long) As Integer
        Dim number As BigInteger = FromLimbs(n)
        Dim root As BigInteger = IntegerRoot(number, 2)
        Return If(root * root = number, 1, -1)
    End Function

    ''' <summary>-1 composite, 0 probably prime: Miller-Rabin with the primes up to 47 as bases.</summary>
    Public Function BigNumberIsPrime(ByVal n() As Long) As Integer
        Dim number As BigInteger = FromLimbs(n)
        Dim bases() As Integer = {2, 3, 5, 7, 11, 13, 17, 19, 23, 29, 31, 37, 41, 43, 47}
        If number < 2 Then Return -1
        For Each p As Integer In bases
            If number = p Then Return 0
            If (number Mod p).IsZero Then Return -1
        Next
        Dim odd As BigInteger = number - 1, twos As Integer = 0
        Do While odd.IsEven
            odd /= 2
            twos += 1
        Loop
        For Each p As Integer In bases
            Dim y As BigInteger = BigInteger.ModPow(p, odd, number)
            Dim witness As Boolean = Not (y.IsOne OrElse y = number - 1)
            For j As Integer = 1 To twos - 1
                If Not witness Then Exit For
                y = BigInteger.ModPow(y, 2, number)
                If y = number - 1 Then witness = False
            Next
            If witness Then Return -1
        Next
        Return 0
    End Function

    ''' <summary>Quotient and remainder of a by b; a is read whole before r is set (r may be a).</summary>
    Public Sub BigNumberDiv_(ByVal a() As Long, ByVal b() As Long, ByRef q() As Long, ByRef r() As Long)
        Dim remainder As BigInteger
        Dim quotient As BigInteger = BigInteger.DivRem(FromLimbs(a), FromLimbs(b), remainder)
        q = ToLimbs(quotient)
        r = ToLimbs(remainder)
    End Sub

    ''' <summary>a^e mod m.</summary>
    Public Function BigNumberModAll(ByVal a() As Long, ByVal e() As Long, ByVal m() As Long) As Long()
        Return ToLimbs(BigInteger.ModPow(FromLimbs(a), FromLimbs(e), FromLimbs(m)))
    End Function

    ''' <summary>The binomial coefficient C(n, m); Nothing for m &gt; n.</summary>
    Public Function BigNumberCombination(ByVal n As Integer, ByVal m As Integer) As Long()
        If m > n Then Return Nothing
        Return ToLimbs(Binomial(n, m))
    End Function

    ''' <summary>|E(2k)|, the secant number (1, 1, 5, 61, ...); the caller adds the sign.</summary>
    Public Function Euler(ByVal k As Integer) As Long()
        Return ToLimbs(ZigzagNumbers(2 * k + 1)(2 * k))
    End Function

    ''' <summary>The Catalan number C(2n, n)/(n+1).</summary>
    Public Function Catalan(ByVal n As Integer) As Long()
        Return ToLimbs(Binomial(2 * n, n) / (n + 1))
    End Function

    ''' <summary>
    ''' |s(n, k)|, the Stirling number of the first kind, from c(i, j) = c(i-1, j-1) + (i-1)·c(i-1, j);
    ''' negative is set when s(n, k) = (-1)^(n-k)·c(n, k) is below 0. Nothing for n or k below 0.
    ''' </summary>
    Public Function Stirling1(ByVal n As Integer, ByVal k As Integer, ByRef negative As Boolean) As Long()
        If n < 0 OrElse k < 0 Then Return Nothing
        Dim row(k) As BigInteger
        row(0) = 1
        For i As Integer = 1 To n
            For j As Integer = Math.Min(i, k) To 1 Step -1
                row(j) = row(j - 1) + (i - 1) * row(j)
            Next
            row(0) *= i - 1
        Next
        negative = (n - k) Mod 2 = 1 AndAlso Not row(k).IsZero
        Return ToLimbs(row(k))
    End Function

    ''' <summary>S(n, k) = Σ (-1)^(k-j)·C(k, j)·j^n / k!, the Stirling number of the second kind.</summary>
    Public Function Stirling2(ByVal n As Integer, ByVal k As Integer) As Long()
        Dim sum As BigInteger = 0, choose As BigInteger = 1
        For j As Integer = 0 To k
            If (k - j) Mod 2 = 0 Then sum += choose * BigInteger.Pow(j, n) Else sum -= choose * BigInteger.Pow(j, n)
            choose = choose * (k - j) / (j + 1)
        Next
        Return ToLimbs(sum / ProductRange(1, k))
    End Function

    ''' <summary>The Pell number P(n): 0, 1, 2, 5, 12, ...</summary>
    Public Function BigNumberGetPellNumber(ByVal n As Integer) As Long()
        Return ToLimbs(LucasSequence(n, 2, 1)(0))
    End Function

    ''' <summary>fibonacci: F(n) (0, 1, 1, 2, ...); otherwise the Lucas number L(n) (2, 1, 3, 4, ...).</summary>
    Public Function LucasNumberOrFibonacciNumber(ByVal n As Integer, ByVal fibonacci As Boolean) As Long()
        Return ToLimbs(LucasSequence(n, 1, 1)(If(fibonacci, 0, 1)))
    End Function

    ''' <summary>The Jacobsthal number J(n): 0, 1, 1, 3, 5, 11, ...</summary>
    Public Function JacobsthalNumber(ByVal n As Integer) As Long()
        Return ToLimbs(LucasSequence(n, 1, 2)(0))
    End Function

    ' Reads an optional sign, digits and an optional fraction as number / 10^scale.
    Private Function ParseDecimal(ByVal s As String, ByRef number As BigInteger, ByRef scale As Integer) As Boolean
        If s Is Nothing Then Return False
        Dim parts As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(s, "^([+-]?)([0-9]*)(?:\.([0-9]*))?$")
        If Not parts.Success OrElse parts.Groups(2).Length + parts.Groups(3).Length = 0 Then Return False
        number = BigInteger.Parse(parts.Groups(2).Value & parts.Groups(3).Value)
        If parts.Groups(1).Value = "-" Then number = -number
        scale = parts.Groups(3).Length
        Return True
    End Function

    ' Writes number / 10^scale; the fraction's trailing zeros go unless keepZeros.
    Private Function DecimalText(ByVal number As BigInteger, ByVal scale As Integer, Optional ByVal keepZeros As Boolean = False) As String
        Dim text As String = BigInteger.Abs(number).ToString
        If scale > 0 Then
            If text.Length <= scale Then text = New String("0"c, scale + 1 - text.Length) & text
            text = text.Insert(text.Length - scale, ".")
            If Not keepZeros Then text = text.TrimEnd("0"c).TrimEnd("."c)
        End If
        If number.Sign < 0 Then text = "-" & text
        Return text
    End Function

    ' Rounds number / 10^fromScale to toScale decimals, halves away from zero.
    Private Function RoundScale(ByVal number As BigInteger, ByVal fromScale As Integer, ByVal toScale As Integer) As BigInteger
        If toScale >= fromScale Then Return number * BigInteger.Pow(10, toScale - fromScale)
        Return RoundDivide(number, BigInteger.Pow(10, fromScale - toScale))
    End Function

    ' a / b rounded to a whole number, halves away from zero.
    Private Function RoundDivide(ByVal a As BigInteger, ByVal b As BigInteger) As BigInteger
        Dim remainder As BigInteger
        Dim quotient As BigInteger = BigInteger.DivRem(a, b, remainder)
        If BigInteger.Abs(remainder) * 2 >= BigInteger.Abs(b) Then quotient += a.Sign * b.Sign
        Return quotient
    End Function

    ' number / 10^scale as a fixed-point number of w decimals.
    Private Function ToFixed(ByVal number As BigInteger, ByVal scale As Integer, ByVal w As Integer) As BigInteger
        If w >= scale Then Return number * BigInteger.Pow(10, w - scale)
        Return number / BigInteger.Pow(10, scale - w)
    End Function

    ' The count of digits in the whole part of e^(number / 10^scale), at least 0.
    Private Function ExpDigits(ByVal number As BigInteger, ByVal scale As Integer) As Integer
        If number.Sign <= 0 Then Return 0
        Return CInt(Math.Max(0, Math.Exp(BigInteger.Log(number) - scale * Math.Log(10)) * 0.4343)) + 1
    End Function

    ' floor(c·10^digits) for a constant c > 0 that compute(w) gives as c·10^w to within 20·w + 100
    ' units; the guard digits double until the cut cannot move.
    Private Function TruncatedDigits(ByVal compute As Func(Of Integer, BigInteger), ByVal digits As Integer) As BigInteger
        Dim guard As Integer = 20
        Do
            Dim value As BigInteger = compute(digits + guard)
            Dim uncertainty As BigInteger = 20 * (digits + guard) + 100
            Dim low As BigInteger = (value - uncertainty) / BigInteger.Pow(10, guard)
            If low = (value + uncertainty) / BigInteger.Pow(10, guard) Then Return low
            guard *= 2
        Loop
    End Function

    ' π·10^w by Machin's formula π = 16·atan(1/5) - 4·atan(1/239).
    Private Function PiFixed(ByVal w As Integer) As BigInteger
        Return 16 * ArccotFixed(5, w) - 4 * ArccotFixed(239, w)
    End Function

    ' atan(1/n)·10^w = Σ (-1)^i / ((2i+1)·n^(2i+1)) for a whole n > 1.
    Private Function ArccotFixed(ByVal n As Integer, ByVal w As Integer) As BigInteger
        Dim power As BigInteger = BigInteger.Pow(10, w) / n, sum As BigInteger = 0
        Dim i As Integer = 1
        Do While Not power.IsZero
            If i Mod 4 = 1 Then sum += power / i Else sum -= power / i
            power /= n * n
            i += 2
        Loop
        Return sum
    End Function

    ' e·10^w = Σ 1/k!.
    Private Function EFixed(ByVal w As Integer) As BigInteger
        Dim term As BigInteger = BigInteger.Pow(10, w), sum As BigInteger = 0
        Dim k As Integer = 0
        Do While Not term.IsZero
            sum += term
            k += 1
            term /= k
        Loop
        Return sum
    End Function

    ' ln(num/den)·10^w for num, den > 0: num/den = 2^k·m with m near 1, ln 2 = 2·atanh(1/3) and
    ' ln m = 2·atanh((m-1)/(m+1)).
    Private Function LnFixed(ByVal num As BigInteger, ByVal den As BigInteger, ByVal w As Integer) As BigInteger
        Dim one As BigInteger = BigInteger.Pow(10, w)
        Dim k As Integer = CInt(Math.Round((BigInteger.Log(num) - BigInteger.Log(den)) / Math.Log(2)))
        If k > 0 Then den <<= k Else num <<= -k
        Dim result As BigInteger = 2 * AtanhSeries((num - den) * one / (num + den), w)
        If k <> 0 Then result += k * 2 * AtanhSeries(one / 3, w)
        Return result
    End Function

    ' atanh z·10^w = Σ z^(2i+1)/(2i+1) for the fixed-point z, |z| ≤ 1/3.
    Private Function AtanhSeries(ByVal z As BigInteger, ByVal w As Integer) As BigInteger
        Dim one As BigInteger = BigInteger.Pow(10, w)
        Dim square As BigInteger = z * z / one, power As BigInteger = z, sum As BigInteger = 0
        Dim i As Integer = 1
        Do While Not power.IsZero
            sum += power / i
            power = power * square / one
            i += 2
        Loop
        Return sum
    End Function

    ' e^x·10^w for x·10^w. x is halved k times to at most 1/2, the series summed and the sum
    ' squared k times; that multiplies the error by 2^k, so k·0.31 more digits are carried.
    Private Function ExpFixed(ByVal x As BigInteger, ByVal w As Integer) As BigInteger
        If x.Sign < 0 Then Return BigInteger.Pow(10, 2 * w) / ExpFixed(-x, w)
        Dim k As Integer = 0
        If Not x.IsZero Then k = Math.Max(0, CInt(Math.Ceiling((BigInteger.Log(x) - w * Math.Log(10)) / Math.Log(2))) + 1)
        Dim extra As Integer = CInt(k * 0.31) + 5
        Dim one As BigInteger = BigInteger.Pow(10, w + extra)
        Dim y As BigInteger = x * BigInteger.Pow(10, extra) >> k
        Dim sum As BigInteger = 0, term As BigInteger = one
        Dim i As Integer = 0
        Do While Not term.IsZero
            sum += term
            i += 1
            term = term * y / one / i
        Loop
        For i = 1 To k
            sum = sum * sum / one
        Next
        Return sum / BigInteger.Pow(10, extra)
    End Function

    ' atan t·10^w for |t| ≤ 1: the angle is halved, t/(1 + √(1 + t²)), until |t| ≤ 1/10, and
    ' the series t - t³/3 + ... summed.
    Private Function AtanFixed(ByVal t As BigInteger, ByVal w As Integer) As BigInteger
        Dim one As BigInteger = BigInteger.Pow(10, w)
        Dim halvings As Integer = 0
        Do While BigInteger.Abs(t) * 10 > one
            t = t * one / (one + IntegerRoot(one * one + t * t, 2))
            halvings += 1
        Loop
        Dim square As BigInteger = t * t / one, power As BigInteger = t, sum As BigInteger = 0
        Dim i As Integer = 1
        Do While Not power.IsZero
            sum += power / i
            power = -power * square / one
            i += 2
        Loop
        Return sum << halvings
    End Function

    ' atan(y/x)·10^w in (-π/2, π/2] for y and x of one scale, not both 0; x = 0 gives ±π/2.
    Private Function AtanRatio(ByVal y As BigInteger, ByVal x As BigInteger, ByVal w As Integer) As BigInteger
        Dim negative As Boolean = (y.Sign < 0) <> (x.Sign < 0)
        y = BigInteger.Abs(y)
        x = BigInteger.Abs(x)
        Dim angle As BigInteger
        If y <= x Then
            angle = AtanFixed(y * BigInteger.Pow(10, w) / x, w)
        Else
            angle = PiFixed(w) / 2 - AtanFixed(x * BigInteger.Pow(10, w) / y, w)
        End If
        Return If(negative, -angle, angle)
    End Function

    ' asin x·10^w = atan(x/√(1 - x²)) for |x| ≤ 1; False for bad text or |x| > 1.
    Private Function ArcsinFixed(ByVal x As String, ByVal w As Integer, ByRef angle As BigInteger) As Boolean
        Dim a As BigInteger, scale As Integer
        If Not ParseDecimal(x, a, scale) Then Return False
        Dim unit As BigInteger = BigInteger.Pow(10, scale), one As BigInteger = BigInteger.Pow(10, w)
        If BigInteger.Abs(a) > unit Then Return False
        Dim cosine As BigInteger = IntegerRoot((unit * unit - a * a) * one * one / (unit * unit), 2)
        angle = AtanRatio(a * one / unit, cosine, w)
        Return True
    End Function

    ' sin x and cos x (·10^w) for x·10^w: whole turns are taken off x, then the two series run on
    ' |x| ≤ π, with as many more digits as x has whole digits.
    Private Sub SinCosFixed(ByVal x As BigInteger, ByVal w As Integer, ByRef sine As BigInteger, ByRef cosine As BigInteger)
        Dim extra As Integer = Math.Max(0, BigInteger.Abs(x).ToString.Length - w) + 5
        Dim one As BigInteger = BigInteger.Pow(10, w + extra)
        x *= BigInteger.Pow(10, extra)
        Dim turn As BigInteger = 2 * PiFixed(w + extra)
        x -= RoundDivide(x, turn) * turn
        Dim square As BigInteger = x * x / one
        Dim term As BigInteger = x
        sine = 0
        Dim i As Integer = 1
        Do While Not term.IsZero
            sine += term
            term = -term * square / one / ((i + 1) * (i + 2))
            i += 2
        Loop
        term = one
        cosine = 0
        i = 0
        Do While Not term.IsZero
            cosine += term
            term = -term * square / one / ((i + 1) * (i + 2))
            i += 2
        Loop
        sine /= BigInteger.Pow(10, extra)
        cosine /= BigInteger.Pow(10, extra)
    End Sub

    ' Γ(f)·10^w for f = fraction/unit in (0, 1): Γ(f) = γ(f, N) + Γ(f, N), where Γ(f, N) < e^-N
    ' is dropped for N = (w+2)·ln 10 and γ(f, N) = N^f·e^-N·Σ N^k / (f(f+1)···(f+k)).
    Private Function GammaUnitFixed(ByVal fraction As BigInteger, ByVal unit As BigInteger, ByVal w As Integer) As BigInteger
        Dim n As Integer = CInt(Math.Ceiling((w + 2) * Math.Log(10))) + 1
        Dim w2 As Integer = w + 10
        Dim one As BigInteger = BigInteger.Pow(10, w2)
        Dim term As BigInteger = one * unit / fraction, sum As BigInteger = 0
        Dim k As Integer = 0
        Do While Not term.IsZero
            sum += term
            k += 1
            term = term * n * unit / (fraction + k * unit)
        Loop
        Dim powerF As BigInteger = ExpFixed(LnFixed(n, 1, w2) * fraction / unit, w2)
        Return sum * powerF / ExpFixed(n * one, w2) / BigInteger.Pow(10, 10)
    End Function

    ' The product of the list, multiplied in pairs so that the numbers grow evenly.
    Private Function ProductOf(ByVal factors As List(Of BigInteger)) As BigInteger
        If factors.Count = 0 Then Return BigInteger.One
        Do While factors.Count > 1
            Dim pairs As New List(Of BigInteger)
            For i As Integer = 0 To factors.Count - 1 Step 2
                pairs.Add(If(i + 1 < factors.Count, factors(i) * factors(i + 1), factors(i)))
            Next
            factors = pairs
        Loop
        Return factors(0)
    End Function

    ' first·(first+1)···last; 1 when last < first.
    Private Function ProductRange(ByVal first As BigInteger, ByVal last As BigInteger) As BigInteger
        Dim factors As New List(Of BigInteger)
        Do While first <= last
            factors.Add(first)
            first += 1
        Loop
        Return ProductOf(factors)
    End Function

    Private Function Binomial(ByVal n As Integer, ByVal k As Integer) As BigInteger
        k = Math.Min(k, n - k)
        Return ProductRange(n - k + 1, n) / ProductRange(1, k)
    End Function

    ' The whole part of the k-th root of v ≥ 0, by Newton's method from above.
    Private Function IntegerRoot(ByVal v As BigInteger, ByVal k As Integer) As BigInteger
        If v.IsZero OrElse k = 1 Then Return v
        Dim x As BigInteger = BigInteger.One << ((CInt(Math.Ceiling(BigInteger.Log(v, 2))) + k) \ k)
        Do
            Dim y As BigInteger = ((k - 1) * x + v / BigInteger.Pow(x, k - 1)) / k
            If y >= x Then Return x
            x = y
        Loop
    End Function

    ' The zigzag numbers A(0) ... A(count-1) by Seidel's boustrophedon E(n, k) = E(n, k-1) +
    ' E(n-1, n-k): A(2k) is the secant number |E(2k)| and A(2k-1) the tangent number.
    Private Function ZigzagNumbers(ByVal count As Integer) As BigInteger()
        Dim result(count - 1) As BigInteger
        Dim row() As BigInteger = {BigInteger.One}
        result(0) = 1
        For n As Integer = 1 To count - 1
            Dim nextRow(n) As BigInteger
            For k As Integer = 1 To n
                nextRow(k) = nextRow(k - 1) + row(n - k)
            Next
            row = nextRow
            result(n) = row(n)
        Next
        Return result
    End Function

    ' {U(n), V(n)} of x(i) = p·x(i-1) + q·x(i-2), U from 0, 1 and V from 2, p. The matrix
    ' [[p, q], [1, 0]]^n = [[U(n+1), q·U(n)], [U(n), q·U(n-1)]] is raised by squaring.
    Private Function LucasSequence(ByVal n As Integer, ByVal p As Integer, ByVal q As Integer) As BigInteger()
        Dim result() As BigInteger = {1, 0, 0, 1}, power() As BigInteger = {p, q, 1, 0}
        Do While n > 0
            If n Mod 2 = 1 Then result = MatrixProduct2(result, power)
            power = MatrixProduct2(power, power)
            n \= 2
        Loop
        Return {result(2), result(0) + result(3)}
    End Function

    ' The product of two 2×2 matrices stored row by row.
    Private Function MatrixProduct2(ByVal a() As BigInteger, ByVal b() As BigInteger) As BigInteger()
        Return {a(0) * b(0) + a(1) * b(2), a(0) * b(1) + a(1) * b(3), a(2) * b(0) + a(3) * b(2), a(2) * b(1) + a(3) * b(3)}
    End Function

    ' The digits of v ≥ 0 in base 2, 10 or 16.
    Private Function DigitsInBase(ByVal v As BigInteger, ByVal base As Integer) As String
        If base = 10 Then Return v.ToString
        Dim text As New System.Text.StringBuilder
        Do
            Dim remainder As BigInteger
            v = BigInteger.DivRem(v, base, remainder)
            text.Insert(0, "0123456789ABCDEF"(CInt(remainder)))
        Loop Until v.IsZero
        Return text.ToString
    End Function

    ' Limbs of base 10^9, least significant first, for v ≥ 0, and back.
    Private Function ToLimbs(ByVal v As BigInteger) As Long()
        Dim text As String = v.ToString
        Dim limbs((text.Length - 1) \ 9) As Long
        For i As Integer = 0 To limbs.Length - 1
            Dim last As Integer = text.Length - 9 * i
            limbs(i) = CLng(text.Substring(Math.Max(0, last - 9), Math.Min(9, last)))
        Next
        Return limbs
    End Function

    Private Function FromLimbs(ByVal n() As Long) As BigInteger
        Dim v As BigInteger = 0
        For i As Integer = n.Length - 1 To 0 Step -1
            v = v * 1000000000 + n(i)
        Next
        Return v
    End Function
End Class
