' Numeric commands that take an argument either as a matrix stored in Math1, looked up through
' GetMathIndex, or as a plain number, then apply a special function or distribution to it and
' store the result in Math1 under a target name before showing it with 显示矩阵. GammaOrErf and Beta
' follow the same pattern: parse the input, validate the parameters, transform the elements,
' report failures through DispContant, and store only at the end. CoorTransf rotates up to three
' coordinate matrices by three angles and stores each one under the target name plus an axis
' letter. NumberRoot and BgRand are standalone string helpers, and the menu handler reports the
' length of the selected text.
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Type_ picks the function: 1 incomplete gamma with parameter a, 2 erf, 3 Tdis, 4 and 5
    ''' Gamma-based transforms with a rounded by CInt, 6 Digamma, 7 erfc, 8 Erfi, 9 a scaled Erfi,
    ''' 10 InverseGamma. Any other value stores the input unchanged. f is a Math1 name or a number,
    ''' a_ is optional, and name_ receives the result.
    ''' </summary>
    Private Sub GammaOrErf(ByVal f As String, ByVal a_ As String, ByVal name_ As String, ByVal Type_ As Short)
        Dim a As Double, t1 As Integer, isM As Boolean
        Dim x(0, 0) As Double, xm As Integer, xn As Integer, y As Double
        ' GetMathIndex returning -1 means f is not a stored matrix, so f is parsed as a scalar
        ' held in a 1×1 array whose last row and column indices are both 0.
        t1 = GetMathIndex(f)
        If t1 = -1 Then
            Try
                x(0, 0) = CDbl(f)
                xm = 0
                xn = 0
            Catch
                DispContant("无法识别的数据或者矩阵:" & f)
                Exit Sub
            End Try
        Else
            xm = Math1(t1).m
            Math1(t1).GetK(x)
            ' xm holds the row count from Math1, so Length \ rows - 1 gives the last column index,
            ' and the decrement then turns xm into the last row index. For example, a 3×4 matrix
            ' gives xn = 12 \ 3 - 1 = 3 and xm = 2.
            xn = x.Length \ xm - 1
            xm -= 1
        End If
        ' a_ can be Nothing for one-argument functions, which leaves a at 0. Type_ 1 then rejects
        ' it, while branches that do not check a go on with 0.
        If a_ IsNot Nothing Then
            Try
                a = CDbl(a_)
            Catch
                DispContant("无法识别的数据:" & a_)
                Exit Sub
            End Try
        End If
        Dim i As Integer, j As Integer, m(0, 0) As Double, p As Integer, q As Integer, r As Integer, s As Integer, t As Integer, u As Integer, v As Integer
        If Type_ = 1 Then '非完全伽马函数
            ' a must lie in (0, 171]. It is checked before any element is touched, so a rejected
            ' call stores nothing.
            If a <= 0 Then
                DispContant("不完全伽马函数的第一个参数必须大于0:" & a_)
                Exit Sub
            End If
            If a > 171 Then
                DispContant("不完全伽马函数的第一个参数必须不大于171:" & a_)
                Exit Sub
            End If
            For t1 = 0 To xm
                For j = 0 To xn
                    ' isM is the success flag set by Run_Function.Gamma. The first element that
                    ' fails aborts the whole command with a message.
                    y = Run_Function.Gamma(a, x(t1, j), isM)
                    If Not isM Then
                        DispContant("执行函数gamma(" & a.ToString & "," & x(t1, j).ToString & "出错")
                        Exit Sub
                    Else
                        x(t1, j) = y
                    End If
                Next
            Next
        ElseIf Type_ = 2 Then '误差函数erf(x),下面是算法
            For t1 = 0 To xm
                For i = 0 To xn
                    ' erf is taken from Gamma(0.5, x²), as described in the original comment for
                    ' this branch, with the sign of x, since erf is odd.
                    y = Math.Sign(x(t1, i)) * Run_Function.Gamma(0.5, x(t1, i) * x(t1, i), isM)
                    If Not isM Then
                        DispContant("执行函数gamma(" & a.ToString & "," & (x(t1, i) * x(t1, i)).ToString & "出错")
                        Exit Sub
                    Else
                        x(t1, i) = y
                    End If
                Next
            Next
        ElseIf Type_ = 3 Then 'Tdis分布
            If a <= 0 Or a > 170 Then
                DispContant("T分布表中的n不能小于0,且不能大于170")
                Exit Sub
            End If
            ' Unlike the other branches, Tdis receives the whole matrix and its row count and
            ' returns a new array. That array replaces x so the storing code below sees the
            ' result.
            m = Run_Function.Tdis(x, a, xm + 1)
            x = m
        ElseIf Type_ = 4 Then '卡方分布函数,下面是算法
            ' CInt rounds a to the nearest integer, with ties going to even, before halving. So a_
            ' = "5" gives a = 2.5, and each positive element x becomes Gamma(2.5, x/2).
            a = CInt(a) / 2
            For t1 = 0 To xm
                For p = 0 To xn
                    ' Non-positive elements become 0 without calling Gamma. A Gamma failure writes
                    ' -1 into that element instead of aborting, so the result can mix values with
                    ' -1 markers.
                    If x(t1, p) <= 0 Then
                        x(t1, p) = 0
                    Else
                        y = Run_Function.Gamma(a, x(t1, p) / 2, isM)
                        If Not isM Then
                            x(t1, p) = -1
                        Else
                            x(t1, p) = y
                        End If
                    End If
                Next
            Next
        ElseIf Type_ = 5 Then
            ' a is rounded and then raised by one. So a_ = "3" evaluates Gamma(4, x) and stores 1
            ' minus that value, and failures again become -1 per element.
            a = CInt(a)
            If a < 0 Then
                DispContant("第二个参数(自由度)必须不小于0:" & a.ToString)
                Exit Sub
            End If
            a += 1
            For t1 = 0 To xm
                For q = 0 To xn
                    y = Run_Function.Gamma(a, x(t1, q), isM)
                    If Not isM Then
                        x(t1, q) = -1
                    Else
                        x(t1, q) = 1 - y
                    End If
                Next
            Next
        ElseIf Type_ = 6 Then 'digamma函数(n)
            For t1 = 0 To xm
                For r = 0 To xn
                    y = Run_Function.Digamma(x(t1, r))
                    ' A result of exactly 0 is taken as Digamma's failure signal and aborts the
                    ' command.
                    If y = 0 Then
                        DispContant("执行Digamma(" & x(t1, r).ToString & ")出错,因为数据不在函数的求解域内!")
                        Exit Sub
                    Else
                        x(t1, r) = y
                    End If
                Next
            Next
        ElseIf Type_ = 7 Then '互补误差函数erfc(x),下面是算法
            For t1 = 0 To xm
                For s = 0 To xn
                    y = Run_Function.Gamma(0.5, x(t1, s) * x(t1, s), isM)
                    If Not isM Then
                        DispContant("执行函数gamma(" & a.ToString & "," & (x(t1, s) * x(t1, s)).ToString & "出错")
                        Exit Sub
                    Else
                        ' y depends only on x², so the sign of x picks the side: negative x gives
                        ' 1 + y and non-negative x gives 1 - y. This matches erfc(-x) = 2 -
                        ' erfc(x) when y is erf(|x|) as in branch 2.
                        x(t1, s) = If(x(t1, s) < 0, 1 + y, 1 - y)
                    End If
                Next
            Next
        ElseIf Type_ = 8 Then '误差函数erf(x)的反函数
            For t1 = 0 To xm
                For t = 0 To xn
                    y = Run_Function.Erfi(x(t1, t), isM)
                    If Not isM Then
                        DispContant("数据" & x(t1, t).ToString & "超出了范围")
                        Exit Sub
                    Else
                        x(t1, t) = y
                    End If
                Next
            Next
        ElseIf Type_ = 9 Then
            For t1 = 0 To xm
                For u = 0 To xn
                    y = Run_Function.Erfi(x(t1, u), isM)
                    If Not isM Then
                        DispContant("数据" & x(t1, u).ToString & "超出了范围")
                        Exit Sub
                    Else
                        ' The stored value is Erfi(x) times a fixed constant divided by exp(x²).
                        ' It uses the unchanged input x, because the Erfi result was kept in y.
                        x(t1, u) = 0.886226925452758 * y / Math.Exp(x(t1, u) * x(t1, u))
                    End If
                Next
            Next
        ElseIf Type_ = 10 Then '逆伽马函数
            For t1 = 0 To xm
                For v = 0 To xn
                    ' InverseGamma takes a as its second argument. A return of 0 is treated as an
                    ' error that aborts the command.
                    y = Run_Function.InverseGamma(x(t1, v), a)
                    If y = 0 Then
                        DispContant("数据有误")
                        Exit Sub
                    Else
                        x(t1, v) = y
                    End If
                Next
            Next
        End If
        ' Storing happens only after a branch finishes, so any Exit Sub above leaves Math1
        ' untouched. MathIndex resolves name_ to its slot, and xm becomes a row count again before
        ' SetK and display.
        t1 = MathIndex(name_)
        xm += 1
        Math1(t1).m = xm
        Math1(t1).SetK(x)
        显示矩阵(x, xm, t1)
    End Sub
    ''' <summary>
    ''' IsType_ picks a beta-family function or distribution. a_ and b_ must parse as numbers even
    ''' for branches that ignore them, and x_ is a Math1 name or a scalar. Results overwrite the
    ''' elements of x in place and are stored under name_.
    ''' </summary>
    Private Sub Beta(ByVal a_ As String, ByVal b_ As String, ByVal x_ As String, ByVal name_ As String, ByVal IsType_ As Short)
        Dim a As Double, b As Double, t1 As Integer, isM As Boolean, isNeg As Boolean
        Dim x(0, 0) As Double, xm As Integer, xn As Integer, nn As Double, i As Integer
        Try
            a = CDbl(a_)
        Catch
            DispContant("错误的数字变量:" & a_)
            Exit Sub
        End Try
        Try
            b = CDbl(b_)
        Catch
            DispContant("错误的数字变量:" & b_)
            Exit Sub
        End Try
        t1 = GetMathIndex(x_)
        If t1 = -1 Then
            Try
                x(0, 0) = CDbl(x_)
                xm = 0
                xn = 0
            Catch
                DispContant("无法识别的数字或者矩阵变量:" & x_)
                Exit Sub
            End Try
        Else
            xm = Math1(t1).m
            Math1(t1).GetK(x)
            ' This uses the same derivation as GammaOrErf: xn becomes the last column index and xm
            ' the last row index.
            xn = x.Length \ xm - 1
            xm -= 1
        End If
        If IsType_ = 1 Then '不完全贝塔函数运算
            ' Only negative values are rejected here, so a or b equal to 0 reaches Beta2.
            If a < 0 Or b < 0 Then
                DispContant("前2个参数的值不能小于0")
                Exit Sub
            End If
            For t1 = 0 To xm
                For i = 0 To xn
                    nn = Run_Function.Beta2(a, b, x(t1, i), isM)
                    If Not isM Then
                        DispContant("执行命令beta(" & a.ToString & "," & b.ToString & "," & x(t1, i).ToString & ")出错")
                        Exit Sub
                    Else
                        x(t1, i) = nn
                    End If
                Next
            Next
        ElseIf IsType_ = 2 Then 'beta2
            ' The bounds are checked on the raw values, and then a and b are rounded by CInt and
            ' halved. For example, a_ = "4" and b_ = "6" give a = 2, b = 3 and nn = 1.5.
            If a < 0 Or b < 0 Or a > 341 Or b > 341 Or (a + b) > 341 Then
                DispContant("前2个参数的值不能小于0,且不能大于340")
                Exit Sub
            Else
                a = CInt(a) / 2
                b = CInt(b) / 2
            End If
            nn = b / a
            For t1 = 0 To xm
                For i = 0 To xn
                    ' Each element x becomes Beta2 at x / (x + b/a). With the numbers above, x = 3
                    ' maps to 3 / 4.5 ≈ 0.667.
                    x(t1, i) = Run_Function.Beta2(a, b, x(t1, i) / (x(t1, i) + nn), True)
                Next
            Next
        ElseIf IsType_ = 3 Then '指数分布
            ' b is a scale that each element is divided by, so it must be positive. a is a shift
            ' that is subtracted first.
            If b <= 0 Then
                DispContant("尺度参数必须大于0:" & b_)
                Exit Sub
            End If
            For t1 = 0 To xm
                For i = 0 To xn
                    x(t1, i) -= a
                    ' With d = x - a, the two halves give exp(d/b)/2 for d < 0 and 1 - exp(-d/b)/2
                    ' otherwise, which is a Laplace CDF shape. For a = 0 and b = 1, x = 0 gives
                    ' 0.5 and x = -1 gives about 0.184.
                    If x(t1, i) < 0 Then
                        x(t1, i) = x(t1, i) / b
                        x(t1, i) = Math.Exp(x(t1, i)) / 2
                    Else
                        x(t1, i) /= b
                        x(t1, i) = Math.Exp(-x(t1, i)) / 2
                        x(t1, i) = 1 - x(t1, i)
                    End If
                Next
            Next
        ElseIf IsType_ = 4 Then 'normal分布
            For t1 = 0 To xm
                For i = 0 To xn
                    ' Elements beyond ±7.6 are clamped to 1 or 0 without calling Gamma.
                    If x(t1, i) > 7.6 Then
                        x(t1, i) = 1
                    ElseIf x(t1, i) < -7.6 Then
                        x(t1, i) = 0
                    Else
                        ' The sign must be captured before squaring, because x²/2 loses it. The
                        ' sign then decides whether half the Gamma(0.5, ·) result is added to or
                        ' subtracted from 1/2.
                        isNeg = x(t1, i) < 0
                        x(t1, i) = x(t1, i) * x(t1, i) / 2
                        nn = Run_Function.Gamma(0.5, x(t1, i), isM)
                        If Not isM Then
                            DispContant("执行函数Gamma(0.5," & x(t1, i).ToString & ")出错")
                            Exit Sub
                        Else
                            nn /= 2
                            If Not isNeg Then
                                x(t1, i) = nn + 1 / 2
                            Else
                                x(t1, i) = 1 / 2 - nn
                            End If
                        End If
                    End If
                Next
            Next
        ElseIf IsType_ = 5 Then '标准正态分布
            For t1 = 0 To xm
                For i = 0 To xn
                    ' Inputs here are probabilities. The first one outside [0, 1] aborts the whole
                    ' command, and NorDisp maps each valid p to its result.
                    If x(t1, i) < 0 Or x(t1, i) > 1 Then
                        DispContant("概率p值必须在[0,1]之间,而数据" & x(t1, i).ToString & "超出了范围")
                        Exit Sub
                    Else
                        x(t1, i) = Run_Function.NorDisp(x(t1, i))
                    End If
                Next
            Next
        ElseIf IsType_ = 6 Then 'χ2分布
            ' Degrees of freedom are rounded with CInt and must be at least 1.
            a = CInt(a)
            If a < 1 Then
                DispContant("第二个参数(自由度)必须大于0:" & a_)
                Exit Sub
            End If
            For t1 = 0 To xm
                For i = 0 To xn
                    ' Unlike branches 5, 7 and 8, an out-of-range probability here writes -1 into
                    ' that element and processing continues.
                    If x(t1, i) < 0 Or x(t1, i) > 1 Then
                        x(t1, i) = -1
                    Else
                        x(t1, i) = Run_Function.X2disp(x(t1, i), a)
                    End If
                Next
            Next
        ElseIf IsType_ = 7 Then 'T分布(FT(t,n)双边分布)
            ' a gets the same rounding and lower bound as in branch 6, but an invalid probability
            ' aborts instead of being marked.
            a = CInt(a)
            If a < 1 Then
                DispContant("第二个参数(自由度)必须大于0:" & a_)
                Exit Sub
            End If
            For t1 = 0 To xm
                For i = 0 To xn
                    If x(t1, i) < 0 Or x(t1, i) > 1 Then
                        DispContant("概率p值必须在[0,1]之间,而数据" & x(t1, i).ToString & "超出了范围")
                        Exit Sub
                    Else
                        x(t1, i) = Run_Function.TdisP(x(t1, i), a)
                    End If
                Next
            Next
        ElseIf IsType_ = 8 Then 'F分布
            ' Both degrees of freedom are rounded and must be at least 1 before FdisP is called
            ' with p, a and b.
            a = CInt(a)
            If a < 1 Then
                DispContant("第二个参数(自由度)必须大于0:" & a_)
                Exit Sub
            End If
            b = CInt(b)
            If b < 1 Then
                DispContant("第三个参数(自由度)必须大于0:" & b_)
                Exit Sub
            End If
            For t1 = 0 To xm
                For i = 0 To xn
                    If x(t1, i) < 0 Or x(t1, i) > 1 Then
                        DispContant("概率p值必须在[0,1]之间,而数据" & x(t1, i).ToString & "超出了范围")
                        Exit Sub
                    Else
                        x(t1, i) = Run_Function.FdisP(x(t1, i), a, b)
                    End If
                Next
            Next
        ElseIf IsType_ = 9 Then 'Beta(a,b)  3 parameters
            ' No parameters are checked here. BetaDis3 receives each element with a and b
            ' unchanged.
            For t1 = 0 To xm
                For i = 0 To xn
                    x(t1, i) = Run_Function.BetaDis3(x(t1, i), a, b)
                Next
            Next
        ElseIf IsType_ = 10 Then '二项分布函数
            ' a is the rounded trial count, at least 1, and b is the probability in [0, 1].
            ' Binomial is called with the element, then b, then a, so the probability comes before
            ' the count.
            a = CInt(a)
            If a < 1 Then
                DispContant("第二个参数必须是大于0的正整数")
                Exit Sub
            End If
            If b < 0 Or b > 1 Then
                DispContant("第三个参数必须介于0与1之间")
                Exit Sub
            End If
            For t1 = 0 To xm
                For i = 0 To xn
                    x(t1, i) = Run_Function.Binomial(x(t1, i), b, a)
                Next
            Next
        ElseIf IsType_ = 11 Then 'InverseBeta(x)=n
            ' Only negative a or b are rejected. A result of exactly 0 from InverseBeta is treated
            ' as a failure and aborts before anything is stored.
            If a < 0 Then
                DispContant("第二个参数必须是大于0的正整数")
                Exit Sub
            End If
            If b < 0 Then
                DispContant("第三个参数必须是大于0的正整数")
                Exit Sub
            End If
            For t1 = 0 To xm
                For i = 0 To xn
                    x(t1, i) = Run_Function.InverseBeta(a, b, x(t1, i))
                    If x(t1, i) = 0 Then
                        DispContant("当中计算有误")
                        Exit Sub
                    End If
                Next
            Next
        End If
        ' Rows are counted again before storing, as in GammaOrErf, and nothing reaches Math1 if
        ' any branch exited early.
        xm += 1
        t1 = MathIndex(name_)
        Math1(t1).m = xm
        Math1(t1).SetK(x)
        显示矩阵(x, xm, t1)
    End Sub
    ''' <summary>
    ''' Sums the decimal digits again and again until one character is left: "987" gives 24, then 6.
    ''' An empty string skips the loops and is returned as is, and a one-character string is
    ''' returned unchanged. Any longer text with a non-digit makes CInt throw, so the result is
    ''' empty.
    ''' </summary>
    Public Function NumberRoot(ByVal str As String) As String
        Dim i As Integer, sum As Integer
        i = str.Length
        sum = 0
        Try
            Do While i > 1
                ' The inner loop walks the string from its last character to its first and adds
                ' each digit. The outer loop then restarts on the text of the sum.
                Do While i > 0
                    sum += CInt(Mid(str, i, 1))
                    i -= 1
                Loop
                str = sum.ToString
                i = str.Length
                sum = 0
            Loop
            NumberRoot = str
        Catch
            NumberRoot = ""
        End Try
    End Function
    ''' <summary>
    ''' Returns i random decimal digits, or an empty string when i is below 1.
    ''' </summary>
    Private Function BgRand(ByVal i As Integer) As String
        If i < 1 Then
            BgRand = ""
            Exit Function
        End If
        ' The seed comes from the tick count, so calls within the same tick produce the same
        ' digits.
        Dim ran As New Random(My.Computer.Clock.TickCount)
        Dim ii As Integer
        ii = i
        BgRand = ""
        i = 0
        ' Random.Next yields non-negative integers, so the joined text holds only digits. Numbers
        ' are appended until the length reaches i, and Mid cuts off the surplus; for example, i =
        ' 5 keeps the first five digits.
        Do While i < ii
            BgRand += ran.Next.ToString
            i = BgRand.Length
        Loop
        BgRand = Mid(BgRand, 1, ii)
    End Function
    ''' <summary>
    ''' Rotates up to three coordinate matrices, given as Math1 names or scalars, by angles in
    ''' degrees: xy about z, zx about y, yz about x. A missing angle counts as 0, and results are
    ''' stored as name_ followed by x, y or z.
    ''' </summary>
    Private Sub CoorTransf(ByVal x As String, ByVal y As String, ByVal z As String, ByVal xy As String, ByVal yz As String, ByVal zx As String, ByVal name_ As String)
        Dim m As Integer, xm As Integer, sinx As Double, cosx As Double, p As Integer
        Dim x_(0, 0) As Double, xn As Integer, xy_ As Double, alpha As Double
        Dim y_(0, 0) As Double, yn As Integer, yz_ As Double
        Dim z_(0, 0) As Double, zn As Integer, zx_ As Double
        ' When x is absent, both y and z are needed. When x is present, at least one of y or z is
        ' needed.
        If x = "" Then
            If y = "" Or z = "" Then
                DispContant("缺少坐标数据")
                Exit Sub
            End If
        Else
            If y = "" And z = "" Then
                DispContant("缺少坐标数据")
                Exit Sub
            End If
        End If
        ' An unreadable angle aborts the command. An empty one falls back to 0 inside the Catch,
        ' since CDbl fails on empty text.
        Try
            xy_ = CDbl(xy)
        Catch
            If xy <> "" Then
                DispContant("无法识别的变量:" & xy)
                Exit Sub
            Else
                xy_ = 0
            End If
        End Try
        Try
            yz_ = CDbl(yz)
        Catch
            If yz <> "" Then
                DispContant("无法识别的变量:" & yz)
                Exit Sub
            Else
                yz_ = 0
            End If
        End Try
        Try
            zx_ = CDbl(zx)
        Catch
            If zx <> "" Then
                DispContant("无法识别的变量:" & zx)
                Exit Sub
            Else
                zx_ = 0
            End If
        End Try
        ' xn, yn and zn serve as both row counts and presence flags. They stay 0 for an empty
        ' argument and become 1 for a scalar, which matches its 1×1 array.
        If x <> "" Then
            p = GetMathIndex(x)
            If p = -1 Then
                Try
                    x_(0, 0) = CDbl(x)
                Catch
                    DispContant("无法识别的变量:" & x)
                    Exit Sub
                End Try
                xn = 1
            Else
                xn = Math1(p).m
                Math1(p).GetK(x_)
            End If
        End If
        If y <> "" Then
            p = GetMathIndex(y)
            If p = -1 Then
                Try
                    y_(0, 0) = CDbl(y)
                Catch
                    DispContant("无法识别的变量:" & y)
                    Exit Sub
                End Try
                yn = 1
            Else
                yn = Math1(p).m
                Math1(p).GetK(y_)
            End If
        End If
        If z <> "" Then
            p = GetMathIndex(z)
            If p = -1 Then
                Try
                    z_(0, 0) = CDbl(z)
                Catch
                    DispContant("无法识别的变量:" & z)
                    Exit Sub
                End Try
                zn = 1
            Else
                zn = Math1(p).m
                Math1(p).GetK(z_)
            End If
        End If
        '绕x轴旋转,y->z,yz_
        yz_ *= Math.PI / 180
        '绕y轴旋转,z->x,zx_
        zx_ *= Math.PI / 180
        '绕z轴旋转,x->y,xy_
        xy_ *= Math.PI / 180
        ' The rotations run in a fixed order, and each uses the coordinates left by the one
        ' before: first x and y by xy, then z and x by zx, then y and z by yz. The zx step sits
        ' inside the xn check, so it is skipped when x is absent.
        If xn > 0 Then
            If yn > 0 Then
                ' Both the row counts and the total element counts must match before the
                ' element-wise rotation.
                If yn <> xn Or x_.Length <> y_.Length Then
                    DispContant("x,y坐标矩阵维数不对应:" & x & "、" & y)
                    Exit Sub
                End If
                sinx = Math.Sin(xy_)
                cosx = Math.Cos(xy_)
                m = x_.Length \ xn - 1
                For xm = 0 To xn - 1
                    For p = 0 To m
                        ' alpha holds the new x because the new y still needs the old x. For
                        ' example, xy = 90, x = 1 and y = 0 give x ≈ 0 and y = -1.
                        alpha = cosx * x_(xm, p) + sinx * y_(xm, p)
                        y_(xm, p) = cosx * y_(xm, p) - sinx * x_(xm, p)
                        x_(xm, p) = alpha
                    Next
                Next
            End If
            If zn > 0 Then
                If zn <> xn Or z_.Length <> x_.Length Then
                    DispContant("x,z坐标矩阵维数不对应:" & x & "、" & z)
                    Exit Sub
                End If
                sinx = Math.Sin(zx_)
                cosx = Math.Cos(zx_)
                m = z_.Length \ xn - 1
                For xm = 0 To xn - 1
                    For p = 0 To m
                        alpha = cosx * z_(xm, p) + sinx * x_(xm, p)
                        x_(xm, p) = cosx * x_(xm, p) - sinx * z_(xm, p)
                        z_(xm, p) = alpha
                    Next
                Next
            End If
        End If
        If yn > 0 And zn > 0 Then
            If z_.Length <> y_.Length Or zn <> yn Then
                DispContant("y,z坐标矩阵维数不对应:" & y & "、" & z)
                Exit Sub
            End If
            sinx = Math.Sin(yz_)
            cosx = Math.Cos(yz_)
            m = y_.Length \ zn - 1
            For xm = 0 To zn - 1
                For p = 0 To m
                    alpha = cosx * y_(xm, p) + sinx * z_(xm, p)
                    z_(xm, p) = cosx * z_(xm, p) - sinx * y_(xm, p)
                    y_(xm, p) = alpha
                Next
            Next
        End If
        ' Each coordinate that was given is stored and displayed under name_ plus its axis letter.
        ' Absent coordinates are neither looked up nor stored.
        If xn > 0 Then
            p = MathIndex(name_ & "x")
            Math1(p).m = xn
            Math1(p).SetK(x_)
            显示矩阵(x_, xn, p)
        End If
        If yn > 0 Then
            p = MathIndex(name_ & "y")
            Math1(p).m = yn
            Math1(p).SetK(y_)
            显示矩阵(y_, yn, p)
        End If
        If zn > 0 Then
            p = MathIndex(name_ & "z")
            Math1(p).m = zn
            Math1(p).SetK(z_)
            显示矩阵(z_, zn, p)
        End If
    End Sub

    ''' <summary>
    ''' Shows the current selection length of RichTextBox_math1 in an information box.
    ''' </summary>
    Private Sub ToolStripMenuItem6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem6.Click
        MessageBox.Show(RichTextBox_math1.SelectionLength.ToString, "选区文本长度", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
