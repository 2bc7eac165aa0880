' Numeric routines for the form: building square ±1 matrices of Hadamard type, finding a number's
' smallest divisor, putting values or expressions in for symbols, and several quadrature rules for
' finite and infinite ranges. Hadamard_Call and IsPrimeNumber work only in memory. The other
' routines first swap a stored symbol name for its expression through GetSymIndex and SymsMath.
' They then either write Visual Basic source for a Main function or fill placeholders in a .sym
' template read from the application directory, and pass that text to RunCode. An empty result
' means no value; a non-empty one is shown through RunComment3 or written back into Math1 or the
' symbol table.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Math
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 获取Hadamard矩阵
    ''' </summary>
    ''' <param name="n">矩阵的大小</param>
    ''' <param name="k">矩阵</param>
    Private Sub Hadamard_Call(ByVal n As Integer, ByRef k(,) As Double)
        ' The caller must already have sized k as (n−1, n−1); no branch resizes it. The recursion
        ' halves n until it reaches 1, 12 or 20, so the sizes built are one of those three times a
        ' power of two, e.g. 24 → 12, or 8 → 4 → 2 → 1.
        If n = 1 Then
            k(0, 0) = 1
            Exit Sub
        End If

        Dim i As Integer
        Dim j As Integer
        ' For 12, row 0 and column 0 are all 1. Each entry of the 11×11 core depends only on (j −
        ' i) mod 11, and mirrored entries off the diagonal have opposite signs, e.g. k(2,1) = −1,
        ' k(1,2) = 1 and k(1,11) = −1 (the same offset as k(2,1)). The six single assignments
        ' finish offsets 9 and 10, which the loops stop short of.
        If n = 12 Then
            For i = 0 To 11
                k(i, 0) = 1
                k(0, i) = 1
            Next
            For i = 1 To 11
                k(i, i) = -1
            Next
            For i = 2 To 11
                k(i, i - 1) = -1
                k(i - 1, i) = 1
            Next
            For i = 3 To 11
                k(i, i - 2) = 1
                k(i - 2, i) = -1
            Next
            For i = 4 To 11
                k(i, i - 3) = -1
                k(i - 3, i) = 1
            Next
            For i = 5 To 11
                k(i, i - 4) = -1
                k(i - 4, i) = 1
            Next
            For i = 6 To 11
                k(i, i - 5) = -1
                k(i - 5, i) = 1
            Next
            For i = 7 To 11
                k(i, i - 6) = 1
                k(i - 6, i) = -1
            Next
            For i = 8 To 11
                k(i, i - 7) = 1
                k(i - 7, i) = -1
            Next
            For i = 9 To 11
                k(i, i - 8) = 1
                k(i - 8, i) = -1
            Next

            k(10, 1) = -1
            k(1, 10) = 1

            k(11, 1) = 1
            k(1, 11) = -1

            k(11, 2) = -1
            k(2, 11) = 1

            Exit Sub
        End If
        ' For 20, the border is again all 1, and core entries k(i, j), 1 ≤ i, j ≤ 19, are set one
        ' anti-diagonal i + j at a time. The first block covers sums 2 to 19, the second block
        ' sums 20 to 36, and the last three assignments sums 37 and 38. Sums s and s + 19 get the
        ' same sign (sum 2 and sum 21 are both −1), so each core entry depends only on (i + j) mod
        ' 19.
        If n = 20 Then
            For i = 0 To 19
                k(i, 0) = 1
                k(0, i) = 1
            Next
            k(1, 1) = -1
            k(1, 2) = -1
            k(2, 1) = -1
            For i = 3 To 1 Step -1
                k(i, 4 - i) = 1
            Next
            For i = 4 To 1 Step -1
                k(i, 5 - i) = 1
            Next
            For i = 5 To 1 Step -1
                k(i, 6 - i) = -1
            Next
            For i = 6 To 1 Step -1
                k(i, 7 - i) = -1
            Next
            For i = 7 To 1 Step -1
                k(i, 8 - i) = -1
            Next
            For i = 8 To 1 Step -1
                k(i, 9 - i) = -1
            Next
            For i = 9 To 1 Step -1
                k(i, 10 - i) = 1
            Next
            For i = 10 To 1 Step -1
                k(i, 11 - i) = -1
            Next
            For i = 11 To 1 Step -1
                k(i, 12 - i) = 1
            Next
            For i = 12 To 1 Step -1
                k(i, 13 - i) = -1
            Next
            For i = 13 To 1 Step -1
                k(i, 14 - i) = 1
            Next
            For i = 14 To 1 Step -1
                k(i, 15 - i) = 1
            Next
            For i = 15 To 1 Step -1
                k(i, 16 - i) = 1
            Next
            For i = 16 To 1 Step -1
                k(i, 17 - i) = 1
            Next
            For i = 17 To 1 Step -1
                k(i, 18 - i) = -1
            Next
            For i = 18 To 1 Step -1
                k(i, 19 - i) = -1
            Next

            For i = 1 To 19
                k(20 - i, i) = 1
            Next
            For i = 2 To 19
                k(21 - i, i) = -1
            Next
            For i = 3 To 19
                k(22 - i, i) = -1
            Next
            For i = 4 To 19
                k(23 - i, i) = 1
            Next
            For i = 5 To 19
                k(24 - i, i) = 1
            Next
            For i = 6 To 19
                k(25 - i, i) = -1
            Next
            For i = 7 To 19
                k(26 - i, i) = -1
            Next
            For i = 8 To 19
                k(27 - i, i) = -1
            Next
            For i = 9 To 19
                k(28 - i, i) = -1
            Next
            For i = 10 To 19
                k(29 - i, i) = 1
            Next
            For i = 11 To 19
                k(30 - i, i) = -1
            Next
            For i = 12 To 19
                k(31 - i, i) = 1
            Next
            For i = 13 To 19
                k(32 - i, i) = -1
            Next
            For i = 14 To 19
                k(33 - i, i) = 1
            Next
            For i = 15 To 19
                k(34 - i, i) = 1
            Next
            For i = 16 To 19
                k(35 - i, i) = 1
            Next
            For i = 17 To 19
                k(36 - i, i) = 1
            Next

            k(18, 19) = -1
            k(19, 18) = -1
            k(19, 19) = -1

            Exit Sub
        End If
        ' Any other n is built by doubling: the half-size matrix H is computed into k1 and copied
        ' into the four quadrants as [H H; H −H]. Example n = 2: k1 = [1], giving rows (1, 1) and
        ' (1, −1).
        n = CInt(n / 2)

        Dim n1 As Integer = n - 1
        Dim k1(n1, n1) As Double
        Hadamard_Call(n, k1)
        For i = 0 To n1
            For j = 0 To n1
                k(i, j) = k1(i, j)
                k(i + n1 + 1, j) = k1(i, j)
                k(i, j + n1 + 1) = k1(i, j)
                k(i + n1 + 1, j + n1 + 1) = -k1(i, j)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns -1 for a &lt; 1, 0 for 1 and for primes, otherwise the smallest divisor above 1; any
    ''' even a above 2 returns 2.
    ''' </summary>
    Private Function IsPrimeNumber(ByVal a As Long) As Integer
        Dim k, k1 As Integer
        Select Case a
            Case 1
                Return 0
            Case Is < 1
                Return -1
        End Select
        ' Even numbers above 2 stop here with divisor 2, so the sieve below only tests odd
        ' candidates.
        If a Mod 2 = 0 And a > 2 Then Return 2
        ' CInt rounds the root to nearest, e.g. 21 has root 4.58 and gives 5, which is never below
        ' the floor of the root.
        k1 = CInt(Math.Sqrt(a))
        ' Here a is 2, or odd with a root below 2.5 (3 or 5): all prime.
        If (k1 < 3) Then Return 0
        Dim p() As Boolean
        ReDim p(k1)

        ' p marks the odd candidates from 3 to k1 that are still worth testing; even slots are
        ' cleared first and are never read.
        For i = 3 To k1
            p(i) = True
        Next i
        For i = 4 To k1 Step 2
            p(i) = False
        Next i

        Dim k2 As Integer = 3

        ' Trial division runs in ascending order, so the first hit is the smallest divisor. Each
        ' tested k2 strikes its multiples from 2·k2 upward, and the inner loop skips struck
        ' entries. Example 21: k1 = 5, 3 divides, and 3 is returned. Example 29: neither 3 nor 5
        ' divides, k2 reaches 7 > 5, and 0 is returned.
        While k2 <= k1
            While Not p(k2)
                k2 += 2
                If (k2 > k1) Then Return 0
            End While

            If a Mod k2 = 0 Then Return k2
            k = CInt(k2 + k2)
            While (k <= k1)
                p(k) = False
                k += k2
            End While

            k2 += 2
        End While
        Return 0
    End Function
    ''' <summary>
    ''' Evaluates an expression for given values and stores the result as matrix Name_. The first
    ''' half of f lists symbol names and the second half their values; a value is a number or a
    ''' matrix name known to GetMathIndex. Once any matrix appears, every matrix must match the
    ''' first one's shape, scalars are spread over all elements, and the expression is evaluated
    ''' element by element. Example "a,b,1,M" with M 2×3: a becomes six 1s, b the six entries of M
    ''' row by row, and the six results are stored as a 2×3 matrix.
    ''' </summary>
    Private Sub SymReplaceValue(ByVal sFunction As String, ByVal f As String, ByVal Name_ As String)
        Dim f1 As String = f
        Dim ss() As String = f1.Split(New Char() {","c})
        Dim ss1 As Integer = ss.Length
        Dim i, j, k As Integer
        ' An odd count cannot pair every name with a value, so the call is refused with a message.
        If ss1 Mod 2 = 1 Then
            DispContant("symvalue参数个数有问题")
            Exit Sub
        End If

        i = GetSymIndex(sFunction)
        If i > -1 Then sFunction = SymsMath(1, i)
        Dim k1(,) As Double
        ReDim k1(0, 0)
        Dim k2(,) As Double
        ReDim k2(0, 0)
        Dim n As Integer = 0
        Dim m, n1, n2, n3, n4 As Integer
        m = ss.Length \ 2
        ' Only names in the first half are compared pairwise. A repeated name is refused, since
        ' each name becomes its own array declaration in the generated code.
        For i = m - 1 To 1 Step -1
            For j = i - 1 To 0 Step -1
                If ss(i) = ss(j) Then
                    DispContant("重复替换的符号变量:" & ss(i))
                    Exit Sub
                End If
            Next
        Next

        ' Finds the first value that names a matrix. If none does, i ends at −1 and every value
        ' must be a number.
        While m < ss.Length
            i = GetMathIndex(ss(m))
            If i <> -1 Then Exit While
            m += 1
        End While
        m = ss.Length \ 2
        ' Scalar-only case: k2 is one column of m numbers, n3 = 0 is the generated loop's last
        ' index, and n4 = 1 column is expected back, giving a 1×1 result.
        If i = -1 Then
            ReDim k2(m - 1, 0)
            Try
                While m < ss.Length
                    k2(n, 0) = CDbl(ss(m))
                    n += 1
                    m += 1
                End While
            Catch ex As Exception
                DispContant("symvalue参数有问题:" & ss(m))
                Exit Sub
            End Try
            n3 = 0
            n4 = 1
        Else
            ' The first matrix found sets the shape: n1 elements, n2 rows and n4 = n1 \ n2
            ' columns. Each k2 row will hold one name's n1 values, laid out row by row.
            Math1(i).GetK(k1)
            n1 = k1.Length
            n2 = Math1(i).m
            n4 = n1 \ n2
            ReDim k2(m - 1, n1 - 1)
            While m < ss.Length
                i = GetMathIndex(ss(m))
                ' A scalar is parsed into column 0 and copied into the other n1 − 1 columns, so it
                ' lines up with every matrix element.
                If i = -1 Then
                    Try

                        k2(n, 0) = CDbl(ss(m))
                    Catch ex As Exception
                        DispContant("symvalue参数有问题:" & ss(m))
                        Exit Sub
                    End Try

                    n3 = 1
                    While n3 < n1
                        k2(n, n3) = k2(n, 0)
                        n3 += 1
                    End While

                Else
                    ' Both the row count and the element count must equal the first matrix's, so a
                    ' 3×2 matrix beside a 2×3 one is refused at the row check.
                    If Math1(i).m <> n2 Then
                        DispContant("矩阵参数的维数不对应:" & ss(m))
                        Exit Sub
                    End If
                    Math1(i).GetK(k1)
                    If k1.Length <> n1 Then
                        DispContant("矩阵参数的维数不对应:" & ss(m))
                        Exit Sub
                    End If
                    n3 = 0
                    For j = 0 To n2 - 1
                        For k = 0 To n4 - 1
                            k2(n, n3) = k1(j, k)
                            n3 += 1
                        Next
                    Next
                End If
                m += 1
                n += 1
            End While
            ' n3 becomes the last element index, the upper bound of the generated loop.
            n3 = n1 - 1
        End If


        n2 = n - 1
        m = ss.Length \ 2 - 1
        ' The generated source declares one Double array per name holding that name's k2 row. A
        ' loop over sk1 then evaluates the rewritten expression and appends each result followed
        ' by a comma.
        f = "Function Main()As String"
        For i = 0 To m
            f &= vbCrLf & "Dim " & ss(i) & "()As Double={"
            k = 0
            For j = 0 To n3
                f &= k2(i, j).ToString & ","

                k += 1
                ' Breaks the array initializer with a line continuation after every 26 values;
                ' none follows the last value.
                If k > 25 AndAlso j < n3 Then
                    k = 0
                    f &= " _" & vbCrLf
                End If
            Next
            ' The closing 0 absorbs the trailing comma. That extra element sits at index n3 + 1,
            ' and the loop never reads it.
            f &= "0}" & vbCrLf
            ' Each whole-word occurrence of the name becomes name(sk1), so the expression reads
            ' the sk1-th element.
            sFunction = RegReplace(sFunction, "\b" & ss(i) & "\b", ss(i) & "(sk1)")

        Next
        sFunction = SplitLongExpression(sFunction)

        f &= "dim sk1 as integer"
        f &= vbCrLf & "dim sk2 as string"
        f &= vbCrLf & "dim sk3 as double"
        f &= vbCrLf & "For sk1=0 To " & n3.ToString
        f &= vbCrLf & "sk3=" & sFunction
        f &= vbCrLf & "sk2+=sk3.Tostring+" & Chr(34) & "," & Chr(34)
        f &= vbCrLf & "Next"
        f &= vbCrLf & "return sk2"

        f &= vbCrLf & "end Function"

        f = RunCode(f)
        ' The generated code ends every value with a comma, so the last character is removed
        ' before splitting.
        If f = "" Then Exit Sub
        f = Mid(f, 1, f.Length - 1)

        ss = f.Split(New Char() {","c})
        ' The flat results are refolded with n4 columns, so their count divided by n4 gives the
        ' row count.
        n3 = (ss.Length \ n4) - 1
        n4 -= 1
        n = 0
        ReDim k2(n3, n4)
        For m = 0 To n3
            For k = 0 To n4
                k2(m, k) = CDbl(ss(n))
                n += 1
            Next
        Next
        m = MathIndex(Name_)
        Math1(m).m = n3 + 1
        Math1(m).SetK(k2)
        显示矩阵(k2, Math1(m).m, m)
    End Sub

    ''' <summary>
    ''' Puts expressions in for names inside a symbolic expression and stores the outcome as symbol
    ''' name_. The first half of f lists names and the second half the replacement texts.
    ''' Replacements run in order on the changing text, so a replacement that contains a later name
    ''' is rewritten again: with "x,y,y,2", x and y both end up as 2.
    ''' </summary>
    Private Sub SymReplaceSym(ByVal sFunction As String, ByVal f As String, ByVal name_ As String)
        Dim ss() As String
        Dim f1 As String

        Dim i As Integer = GetSymIndex(sFunction)
        If i > -1 Then sFunction = SymsMath(1, i)
        Dim n As Integer
        f1 = sFunction
        ss = f.Split(New Char() {","c})
        n = ss.Length
        If n Mod 2 = 0 Then
            n = n \ 2
            For i = 0 To n - 1
                sFunction = RegReplace(sFunction, "\b" & ss(i) & "\b", ss(i + n))
            Next
            f1 = sFunction
            sFunction = SplitLongExpression(sFunction)
            f = "Function Main() As string"
            f &= vbCrLf & "Dim temp As Double=" & sFunction
            f &= vbCrLf & "Return temp.ToString" & vbCrLf & "End Function"
            ' The substituted text is tried as a numeric expression. A non-empty result is stored
            ' as the number; otherwise f1, the substituted text taken before SplitLongExpression,
            ' is kept as the symbol.
            f = RunCode(f)
            If f <> "" Then
                sFunction = f
            Else
                sFunction = f1
            End If


            i = SymIndex(name_)
            SymsMath(1, i) = sFunction
            DispSyms(i)
        Else
            DispContant("参数个数不符合要求")
        End If

    End Sub

    ''' <summary>
    ''' 二重复合Gauss求积公式
    ''' </summary>
    ''' <param name="sFunction">积分的函数</param>
    ''' <param name="x">x</param>
    Private Sub Gaussint2(ByVal sFunction As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal name_ As String)
        ' Fills the template IntegralGauss2.sym, putting the variable, the limits and the
        ' shortened function in for @x, @a, @b and @f, then runs it. @f is filled last, so the
        ' inserted function text is never scanned by the earlier replacements.
        Dim i As Integer
        i = GetSymIndex(sFunction)
        If i > -1 Then sFunction = SymsMath(1, i)
        Dim ss As String
        ss = ApplicationDirectoryName & "IntegralGauss2.sym"
        If My.Computer.FileSystem.FileExists(ss) Then
            ss = My.Computer.FileSystem.ReadAllText(ss, Encoding.Default)
            sFunction = Run_Function.GetShortFunctionExpress(sFunction)
            ss = RegReplace(ss, "@x", x)
            ss = RegReplace(ss, "@a", a)
            ss = RegReplace(ss, "@b", b)
            ss = RegReplace(ss, "@f", sFunction)
            ss = RunCode(ss)
            If ss <> "" Then
                RunComment3(ss, name_)
            End If
        Else
            DispContant("文件丢失:" & ss)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    '''积分无穷大
    ''' </summary>
    Private Sub Intes(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal ame As String)
        ' Dispatches by which limits are infinite: both go to the Hermite rule, exactly one goes
        ' to the Laguerre rule with the limits in their given order, and none goes to Romberg with
        ' fixed settings.
        If a = "inf" Or a = "-inf" Then
            If b = "inf" Or b = "-inf" Then
                GaussintHerimite(f, x, a, b, ame)
            Else
                Gaussintlaguerre(f, x, a, b, ame)
            End If
        Else
            If b = "inf" Or b = "-inf" Then
                Gaussintlaguerre(f, x, a, b, ame)
            Else
                Romberg(f, a, b, "10", "4", "1e-16", x, ame)
            End If
        End If
    End Sub
    ''' <summary>
    ''' 拉盖尔多项式求积法
    ''' </summary>
    Private Sub Gaussintlaguerre(ByVal f As String, ByVal x As String, ByVal inf As String, ByVal inf1 As String, ByVal name_ As String)
        '∫f(x)dx 形式要求函数为 f(x) *exp(-x)的形式
        '   ∫f(x)exp(-x)dx*exp(x)
        Dim i As Integer
        ' Reduces a range with one infinite end to ∫ from 0 to ∞ of g(x)·e^(−x). The finite limit
        ' is moved to 0 by substituting x + limit, a −inf side is reflected with x → −x, and the
        ' result is multiplied by exp(x) to cancel the weight. Example ∫ from 2 to inf: f(x)
        ' becomes (f(x+2))*exp(x).
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        Dim ss As String
        f = Run_Function.GetShortFunctionExpress(f)
        f = "(" & f & ")"
        Dim f1 As String = f
        ' i records the upper limit: 1 for inf, −1 for -inf, 0 when it is finite.
        If inf1 = "inf" Then
            i = 1
        ElseIf inf1 = "-inf" Then
            i = -1
        Else
            i = 0
        End If
        If i <> 0 Then
            If inf = "-inf" Or inf = "inf" Then
                DispContant("请使用IntegralGauss函数进行求解")
                Exit Sub
            End If
            '积分下限不为0
            If inf <> "0" Then
                ' A negative limit such as "-3" first gives (x+-3), which is tidied to (x-3).
                inf = "(" & x & "+" & inf & ")"
                inf = inf.Replace("+-", "-")
                f = RegReplace(f, "\b" & x & "\b", inf)
            End If
            ' Reflection for a -inf end, after the shift, so f(x) becomes f(a - x); the two
            ' replacements tidy doubled signs, but not before ^, which binds tighter than the sign.
            If i = -1 Then
                f = RegReplace(f, "\b" & x & "\b", "(-" & x & ")")
                f = RegReplace(f, "-\(-" & x & "\)(?!\^)", "+" & x)
                f = RegReplace(f, "\+\(-" & x & "\)(?!\^)", "-" & x)
            End If
        Else
            ' Upper limit finite: the lower one must be infinite, and the finite upper limit
            ' becomes the shift.
            If inf = "inf" Then
                i = 1
            ElseIf inf = "-inf" Then
                i = -1
            Else
                DispContant("请使用IntegralGauss函数进行求解")
                Exit Sub
            End If
            If inf1 <> "0" Then
                inf = "(" & x & "+" & inf1 & ")"
                inf = inf.Replace("+-", "-")
                f = RegReplace(f, "\b" & x & "\b", inf)
            End If
            If i = -1 Then
                f = RegReplace(f, "\b" & x & "\b", "(-" & x & ")")
                f = RegReplace(f, "-\(-" & x & "\)(?!\^)", "+" & x)
                f = RegReplace(f, "\+\(-" & x & "\)(?!\^)", "-" & x)
            End If
            ' Negated so that, in both branches, i = -1 marks limits that run downwards (from inf,
            ' or to -inf), and only those get the sign flip below.
            i = -i
        End If

        f &= "*exp(" & x & ")"

        ss = ApplicationDirectoryName & "IntegralGLag.sym"
        If My.Computer.FileSystem.FileExists(ss) Then
            ss = My.Computer.FileSystem.ReadAllText(ss, Encoding.Default)
            ss = RegReplace(ss, "@x", x)
            ' @f1 is filled before @f, because the @f pattern would otherwise take the start of
            ' @f1 and leave a stray 1. @f1 gets the untransformed function, @f the shifted,
            ' reflected and weighted one.
            ss = RegReplace(ss, "@f1", f1)
            ss = RegReplace(ss, "@f", f)

            ss = RunCode(ss)
            If ss <> "" Then
                ' A downward range flips the sign on the text itself: "-0.5" becomes "0.5", and
                ' "0.5" becomes "-0.5".
                If i = -1 Then
                    If ss.StartsWith("-") Then
                        ss = Mid(ss, 2, ss.Length - 1)
                    Else
                        ss = "-" & ss
                    End If
                End If
                RunComment3(ss, name_)
            End If
        Else
            DispContant("文件丢失:" & ss)
        End If
    End Sub
    ''' <summary>
    ''' 数值微分
    ''' </summary>
    ''' <param name="f">函数</param>
    ''' <param name="a">积分起点</param>
    ''' <param name="b">积分起点</param>
    ''' <param name="n">函数阶数</param>
    ''' <param name="x">字符X</param>
    Private Sub Integraldiff(ByVal f As String, ByVal a As Double, ByVal b As Double, ByVal n As String, ByVal x As String, ByVal name_ As String)
        ' Fills Integraldiff.sym with the limits a and b, the order n and the function. The chosen
        ' variable is first renamed to x, ignoring case, so the template can always use x.
        Dim i As Integer
        i = GetSymIndex(f)
        If i <> -1 Then f = SymsMath(1, i)
        Dim ss As String
        ss = ApplicationDirectoryName & "Integraldiff.sym"
        If My.Computer.FileSystem.FileExists(ss) Then
            ss = My.Computer.FileSystem.ReadAllText(ss, Encoding.Default)
            f = RegReplace(f, "(?i)\b" & x & "\b", "x")
            ss = RegReplace(ss, "@a", a)
            ss = RegReplace(ss, "@b", b)
            ss = RegReplace(ss, "@n", n)
            ss = RegReplace(ss, "@f", Run_Function.GetShortFunctionExpress(f))
            ss = RunCode(ss)
            If ss <> "" Then
                RunComment3(ss, name_)
            End If
        Else
            DispContant("文件丢失:" & ss)
        End If

    End Sub

    ''' <summary>
    ''' 埃尔米特多项式求积法
    ''' </summary>
    ''' <param name="name_">计算参数</param>
    Private Sub GaussintHerimite(ByVal f As String, ByVal x As String, ByVal inf As String, ByVal inf1 As String, ByVal name_ As String)
        Dim i As Integer
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        ' Only the pairs (inf, -inf) and (-inf, inf) pass. i = 1 marks the downward pair, whose
        ' result is negated at the end.
        If inf = "inf" Then
            i = 1
        ElseIf inf = "-inf" Then
            i = 0
        Else
            DispContant("错误的参数:" & inf)
            Exit Sub
        End If
        If i = 1 Then
            If inf1 <> "-inf" Then
                DispContant("错误的参数:" & inf1)
                Exit Sub
            End If
        Else
            If inf1 <> "inf" Then
                DispContant("错误的参数:" & inf1)
                Exit Sub
            End If
        End If

        f = Run_Function.GetShortFunctionExpress(f)
        Dim sFunction As String
        ' The generated code first probes the bare function at two fixed points. Equal values are
        ' taken as a constant: the code returns "0" when that constant is zero and "" otherwise,
        ' and the empty text ends the call without output at the check after RunCode.
        sFunction = "public function Main() as string"
        sFunction &= vbCrLf & "dim " & x & " as double"
        sFunction &= vbCrLf + "dim sk1 as double=0"
        sFunction &= vbCrLf + "dim sk2 as double"
        sFunction &= vbCrLf + x & "=12.36478623"
        sFunction &= vbCrLf + "sk1=" & f
        sFunction &= vbCrLf + x & "=7.136953214"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "if sk1=sk2 then"
        sFunction &= vbCrLf + "if sk1=0"
        sFunction &= vbCrLf + "return Cstr(0)"
        sFunction &= vbCrLf + "else"
        sFunction &= vbCrLf + "return " & Chr(34) & Chr(34)
        sFunction &= vbCrLf + "end if"
        sFunction &= vbCrLf + "end if"
        sFunction &= vbCrLf + "sk1=0"

        ' The sum uses four ± node pairs, each pair sharing one weight, for eight evaluations in
        ' all.
        sFunction &= vbCrLf + x & "=-2.930637420257238"
        ' Only after the probes is f multiplied by exp(x*x), which cancels the exp(−x²) weight of
        ' the rule.
        f = "(" & f & ")" & "*exp(" & x & "*" & x & ")"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.000199604072211"
        sFunction &= vbCrLf + x & "=2.930637420257239"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.000199604072211"

        sFunction &= vbCrLf + x & "=-1.981656756695844"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.017077983007413"
        sFunction &= vbCrLf + x & "=1.981656756695844"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.017077983007413"

        sFunction &= vbCrLf + x & "=-1.157193712446777"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.207802325814892"
        sFunction &= vbCrLf + x & "=1.157193712446777"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.207802325814892"

        sFunction &= vbCrLf + x & "=-0.381186990207322"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.661147012558242"
        sFunction &= vbCrLf + x & "=0.381186990207322"
        sFunction &= vbCrLf + "sk2=" & f
        sFunction &= vbCrLf + "sk1=sk1+sk2*0.661147012558242"

        sFunction &= vbCrLf + "return sk1.tostring"
        sFunction &= vbCrLf + "end function"

        sFunction = RunCode(sFunction)
        If sFunction = "" Then Exit Sub
        ' Negation for the +inf to −inf direction, done on the text by dropping or adding a
        ' leading minus.
        If i = 1 Then
            If sFunction.StartsWith("-") Then
                sFunction = Mid(sFunction, 2, sFunction.Length - 1)
            Else
                sFunction = "-" & sFunction
            End If
        End If
        RunComment3(sFunction, name_)
    End Sub

    ''' <summary>
    ''' 切比雪夫高斯求积法
    ''' </summary>
    Private Sub GaussChebyshev(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n1 As String, ByVal name_ As String)
        Dim sFunction As String

        Dim n As Integer
        ' A non-numeric n is refused with a message; values below 1 are raised to 1.
        Try
            n = CInt(n1)
            If n < 1 Then n = 1
        Catch ex As Exception
            DispContant("函数最后一个参数必须为数字")
            Exit Sub
        End Try
        Dim i As Integer
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        f = Run_Function.GetShortFunctionExpress(f)

        sFunction = "public function Main() as string"
        sFunction &= vbCrLf & "dim " & x & " as double"
        sFunction &= vbCrLf + "dim sk1 as double"
        sFunction &= vbCrLf + "dim sk2 as double=0"
        sFunction &= vbCrLf + "dim sk3 as double"
        ' Two probes at fixed points: if the function gives the same value at both, it is taken as
        ' constant, and constant × (b − a) is returned directly.
        sFunction &= vbCrLf + x & "=12.3654987"
        sFunction &= vbCrLf + "sk1=" & f
        sFunction &= vbCrLf + x & "=1.654329872"
        sFunction &= vbCrLf + "sk3=" & f
        sFunction &= vbCrLf + "if sk1=sk3 then"
        sFunction &= vbCrLf + "sk2=sk3*(" & b & "-" & a & ")"
        sFunction &= vbCrLf + "Return Cstr(sk2)"
        sFunction &= vbCrLf + "End If"
        ' sk1 = π/n is the common weight, and sk3 = π/(2n) gives the nodes cos((2i+1)·sk3) for i =
        ' 0 to n−1. n is lowered by one to serve as the loop bound. Example n = 2: nodes ≈ 0.707
        ' and −0.707, weight π/2.
        sFunction &= vbCrLf + "sk1=pi/" & n.ToString
        sFunction &= vbCrLf + "sk3=sk1/2"
        n -= 1
        n1 = n.ToString

        ' Each node in [−1, 1] is mapped onto [a, b] by (a + b)/2 + x(b − a)/2. The factor sqrt(1
        ' − x²) cancels the Chebyshev weight 1/sqrt(1 − x²).
        f = RegReplace(f, "\b" & x & "\b", "((" & a & "+" & b & ")/2+" & x & "*(" & b & "-" & a & ")/2)")
        f = f & "*sqrt(1-" & x & "*" & x & ")"

        sFunction &= vbCrLf + "dim i_ as integer"
        sFunction &= vbCrLf + "for i_=0 To " & n1
        sFunction &= vbCrLf + x & "=cos((2*i_+1)*sk3)"
        sFunction &= vbCrLf + "sk2=sk2+" & f

        sFunction &= vbCrLf + "Next"
        ' The sum is scaled by π/n and by (b − a)/2, the length factor of the mapping.
        sFunction &= vbCrLf + "sk2*=sk1*(" & b & "-" & a & ")/2"
        sFunction &= vbCrLf + "Return sk2.ToString" + vbCrLf + "End Function"

        sFunction = RunCode(sFunction)
        If sFunction = "" Then Exit Sub
        RunComment3(sFunction, name_)
    End Sub


End Class
