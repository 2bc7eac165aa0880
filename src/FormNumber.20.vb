' Numeric commands for the form: double and triple integrals, geometric and recursive sequences,
' quantiles, skewness and kurtosis, section properties, histograms and correlation matrices.
' Integrals and the recursive sequence are computed by writing Visual Basic source for a Main
' function as text, with the user's expressions pasted in, then passing it to RunCode and parsing
' its string result back into numbers. Arguments that name stored expressions are first replaced
' through GetSymIndex and SymsMath(1, index). Matrix arguments are read from Math1 with GetK,
' where m is the row count. Every command except DataAnsysPlot ends by choosing a slot with
' MathIndex(name_), setting m, storing with SetK and showing the result with 显示矩阵. DataAnsysPlot
' opens a FormFPlot instead, and bad input is reported through DispContant before returning.
Imports Microsoft.VisualBasic.ControlChars
Imports System.stringComparison
Partial Public Class FormNumber
    Inherits Form
    ''' <summary>
    ''' Computes a triple integral by renaming the three integration variables to x, y and z, with x
    ''' outermost and z innermost, and generating nested loops over n subintervals per axis. The
    ''' result is the text RunCode returns. An empty string means two variable names coincide.
    ''' </summary>
    Public Function Intxyz(ByVal f As String, ByVal x As String, ByVal y As String, ByVal z As String, ByVal x0 As String, ByVal x1 As String, ByVal y0 As String, ByVal y1 As String, ByVal z0 As String, ByVal z1 As String, ByVal n As String) As String
        ' Duplicate names cannot be mapped to distinct loop variables, so the empty result is the
        ' error signal the Sub overload checks for.
        If x = y Or x = z Or y = z Then Return ""
        Dim str As String
        If x <> "x" Then
            If y = "x" Then
                ' The first name moves with its bounds to the second slot; x is then reused as the
                ' swap temporary.
                y = x : x = x0 : x0 = y0 : y0 = x
                ' Same three-step swap for the upper bounds, again using x as the temporary.
                x = x1 : x1 = y1 : y1 = x
            ElseIf z = "x" Then
                z = x : x = x0 : x0 = z0 : z0 = x
                x = x1 : x1 = z1 : z1 = x
            Else
                ' The replacement matches whole words only, so renaming t does not touch tan. The
                ' integration variables are renamed to x, y and z, the names the generated code
                ' declares, in f and in the inner bounds that may depend on them.
                f = RegReplace(f, "\b" & x & "\b", "x")
                y0 = RegReplace(y0, "\b" & x & "\b", "x") : y1 = RegReplace(y1, "\b" & x & "\b", "x")
                z0 = RegReplace(z0, "\b" & x & "\b", "x") : z1 = RegReplace(z1, "\b" & x & "\b", "x")
            End If
        End If
        ' Second variable gets the same treatment: a third variable literally named y trades names
        ' and bounds with it; otherwise it is renamed to y in f and in the z bounds, which may
        ' depend on it.
        If y <> "y" Then
            If z = "y" Then
                z = y : x = y0 : y0 = z0 : z0 = x
                x = y1 : y1 = z1 : z1 = x
            Else
                f = RegReplace(f, "\b" & y & "\b", "y")
                z0 = RegReplace(z0, "\b" & y & "\b", "y") : z1 = RegReplace(z1, "\b" & y & "\b", "y")
            End If
        End If
        ' The innermost variable appears only in f, since no bound is allowed to depend on it.
        If z <> "z" Then
            f = RegReplace(f, "\b" & z & "\b", "z")
        End If
        f = Run_Function.GetShortFunctionExpress(f)
        '将与积分内外限上下限函数组成类中一个函数，然后调用实现计算函数
        str = "Public Function Main() as string"
        ' Double locals start at 0, which ret, rety and retz rely on before their first +=.
        str += vbCrLf & "Dim x, y, z, x0, y0, z0, x1, y1, z1, z11, z12, hx, hy, hz, ret, rety, retz As Double"
        str += vbCrLf & "Dim i, j, k, n As Integer"
        str += vbCrLf & "Dim IsLoop As Boolean = True" 'IsLoop2这两个变量用于控制是否重复进行辛普生公式迭代
        str += vbCrLf & "Dim IsLoop2 As Boolean"

        ' n and every bound are pasted as source text, so each may be any expression the generated
        ' code accepts; y0 and y1 are placed inside loop A and z0 and z1 inside loop B, so they
        ' are re-evaluated for the current x and y.
        str += vbCrLf & "n = " & n
        str += vbCrLf & "x0 = " & x0
        str += vbCrLf & "x1 = " & x1
        str += vbCrLf & "hx = (x1 - x0) / n"
        ' Each axis is swept twice, first with samples at fraction 0.21132486540518 of every
        ' subinterval and then, via the GoTo below, at 0.78867513459481. All samples are summed
        ' and weighted by h/2.
        str += vbCrLf & "x = x0 + hx * 0.21132486540518" '这是中间迭代的结果
        str += vbCrLf & "A:  For i = 1 To n"
        str += vbCrLf & "y1 = " & y1
        str += vbCrLf & "y0 = " & y0
        str += vbCrLf & "hy = (y1 - y0) / n"

        ' A zero-width y range for this x adds nothing and skips the inner loops entirely.
        str += vbCrLf & "If hy <> 0 Then" '用于限制y1或y0可能动态地转换成与x有关的表达式,不等于y
        str += vbCrLf & "rety = 0"
        str += vbCrLf & "y = y0 + hy * 0.21132486540518"

        ' Reset for every x so the y sweep runs both of its passes again. rety is cleared before
        ' label B, so both passes accumulate into the same rety.
        str += vbCrLf & "IsLoop2 = True"
        str += vbCrLf & "B:  For j = 1 To n"
        str += vbCrLf & "z0 = " & z0
        str += vbCrLf & "z1 = " & z1
        str += vbCrLf & "hz = (z1 - z0) / n"

        str += vbCrLf & "If hz <> 0 Then" '用于限制z1或z0可能动态地转换成与y有关的表达式,不等于z
        str += vbCrLf & "retz = 0"
        ' The z axis does both sample points inside a single loop, so retz = hz/2 times the sum of
        ' 2n evaluations of f. For f = 1 on [0,1] with n = 2, hz = 0.5, four evaluations give 4
        ' and retz = 4 * 0.25 = 1.
        str += vbCrLf & "z11 = z0 + hz * 0.21132486540518"
        str += vbCrLf & "z12 = z0 + hz * 0.78867513459481"
        str += vbCrLf & "For k = 1 To n"
        str += vbCrLf & "z = z11" 'z也是自变或因变量,不需要定义
        str += vbCrLf & "retz += " & f
        str += vbCrLf & "z = z12" 'z也是自变或因变量,不需要定义
        str += vbCrLf & "retz += " & f
        str += vbCrLf & "z11 += hz"
        str += vbCrLf & "z12 += hz"
        str += vbCrLf & "Next"
        str += vbCrLf & "retz *= hz / 2"
        str += vbCrLf & "rety += retz"
        str += vbCrLf & "End If"
        str += vbCrLf & "y += hy"
        str += vbCrLf & "Next"

        ' After the first y pass, y restarts at the second fraction and jumps back into loop B.
        ' IsLoop2 = False stops a third pass.
        str += vbCrLf & "If IsLoop2 Then" '是否重复进行辛普生迭代
        str += vbCrLf & "y = y0 + hy * 0.78867513459481"
        str += vbCrLf & "IsLoop2 = False"
        str += vbCrLf & "GoTo B"
        str += vbCrLf & "End If"

        str += vbCrLf & "ret += rety * hy / 2"
        str += vbCrLf & "End If"
        str += vbCrLf & "x += hx"
        str += vbCrLf & "Next"
        ' GoTo A re-enters the x loop at the second fraction. The y bounds, rety and IsLoop2 are
        ' rebuilt per x, and ret keeps accumulating.
        str += vbCrLf & "If IsLoop Then" '是否重复进行辛普生迭代
        str += vbCrLf & "IsLoop = False"
        str += vbCrLf & "x = x0 + hx * 0.78867513459481"
        str += vbCrLf & "GoTo A"
        str += vbCrLf & "End If"
        ' Unit-cube check with f = 1 and n = 1: retz = 1, rety = 2 after two y passes, each x
        ' sample adds 2 * 1/2 = 1, two x passes give 2, and 2 * 1/2 = 1.
        str += vbCrLf & "ret *= hx / 2"
        str += vbCrLf & "Return ret.ToString"
        str += vbCrLf & "End Function"
        f = RunCode(str)
        Return f
    End Function
    '三重积分
    Public Sub Intxyz(ByVal f As String, ByVal x As String, ByVal y As String, ByVal z As String, ByVal x0 As String, ByVal x1 As String, ByVal y0 As String, ByVal y1 As String, ByVal z0 As String, ByVal z1 As String, ByVal n As String, ByVal name_ As String) '求三重积分 n为正整数，name_为矩阵变量名或字符串变量名
        Dim index As Integer
        index = GetSymIndex(f)
        If index > -1 Then f = SymsMath(1, index)
        f = Intxyz(f, x, y, z, x0, x1, y0, y1, z0, z1, n)
        If f = "" Then
            DispContant("请检查积分表达式是否有误!")
            Exit Sub
        End If
        index = MathIndex(name_)
        ' CDbl throws if RunCode returned non-numeric text; only the empty result is checked
        ' above.
        Dim v(,) As Double = {{CDbl(f)}}
        ' m is the row count of the stored matrix; 1 row with one value here.
        Math1(index).m = 1
        Math1(index).SetK(v)
        显示矩阵(v, 1, index)
    End Sub

    ''' <summary>
    ''' Double integral with x outer and y inner. Both variables are renamed to x and y as in
    ''' Intxyz, but the y rename also reaches the outer bounds so the check below can detect outer
    ''' bounds written in terms of y.
    ''' </summary>
    Public Function GaussIntxy(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal x1 As String, ByVal y As String, ByVal y0 As String, ByVal y1 As String, ByVal n As String) As String
        If x = y Then Return ""

        If x <> "x" Then
            If y = "x" Then
                y = x : x = x0 : x0 = y0 : y0 = x
                x = x1 : x1 = y1 : y1 = x
            Else
                f = RegReplace(f, "\b" & x & "\b", "x")
                y0 = RegReplace(y0, "\b" & x & "\b", "x") 'y1或y0可能转换成与x有关的函数表达式
                y1 = RegReplace(y1, "\b" & x & "\b", "x")
            End If
        End If
        If y <> "y" Then
            f = RegReplace(f, "\b" & y & "\b", "y")
            x0 = RegReplace(x0, "\b" & y & "\b", "y") 'x1或x0可能转换成与y有关的函数表达式
            x1 = RegReplace(x1, "\b" & y & "\b", "y")
        End If
        ' Joining both outer bounds lets one regex test tell whether either contains the whole
        ' word y.
        Dim sk As String = x0 & " " & x1
        ' If the outer bounds mention y, the roles are swapped. The inner bounds become the outer
        ' ones, and y in the moved bounds is renamed to x so the inner range may depend on x; x and
        ' y in f are swapped to match.
        If sk <> RegReplace(sk, "\by\b", "") Then 'x1或x0可能转换成与y有关的函数表达式
            'x,y的上下限顺序有误，做下面几行交换
            x = x0 : x0 = y0 : y0 = RegReplace(x, "\by\b", "x")
            x = x1 : x1 = y1 : y1 = RegReplace(x, "\by\b", "x")
            ' @ serves as a temporary so x and y in f can be swapped without one rename undoing
            ' the other. f must not otherwise contain @.
            f = RegReplace(RegReplace(RegReplace(f, "\bx\b", "@"), "\by\b", "x"), "@", "y")
        End If
        f = Run_Function.GetShortFunctionExpress(f)
        '将与积分内外限上下限函数组成类中一个函数，然后调用实现计算函数
        x = "Public Function Main() As String"
        x += vbCrLf & "Dim x, y, hx, hy, ret, rety, y0, y1, sk2, sk1, x1, x0,f As Double"
        x += vbCrLf & "Dim i, j As Integer"
        x += vbCrLf & "ret = 0"
        x += vbCrLf & "x1 = " & x1
        x += vbCrLf & "x0 = " & x0
        x += vbCrLf & "hx = (x1 - x0) / " & n
        x += vbCrLf & "x = x0 + hx * 0.21132486540518"

        x += vbCrLf & "For i = 1 To " & n
        ' Inner bounds are recomputed for each x sample, so they may be functions of x.
        x += vbCrLf & "y0 = " & y0
        x += vbCrLf & "y1 = " & y1
        x += vbCrLf & "hy = (y1 - y0) / " & n
        x += vbCrLf & "sk1 = y0 + hy * 0.21132486540518"
        x += vbCrLf & "sk2 = y0 + hy * 0.78867513459481"
        x += vbCrLf & "rety = 0"

        x += vbCrLf & "For j = 1 To " & n
        x += vbCrLf & "y = sk2" 'y也是自变或因变量,不需要定义
        x += vbCrLf & "rety += " & f
        x += vbCrLf & "y = sk1" 'y也是自变或因变量,不需要定义
        x += vbCrLf & "rety += " & f
        x += vbCrLf & "sk2 += hy"
        x += vbCrLf & "sk1 += hy"
        x += vbCrLf & "Next"

        ' Check with f = x*y on the unit square and n = 1: the samples sum to (0.2113 + 0.7887)^2
        ' = 1 over both x passes, and 1 * 1/2 * 1/2 = 0.25.
        x += vbCrLf & "ret += rety * hy / 2"
        x += vbCrLf & "x += hx"
        x += vbCrLf & "Next"

        x += vbCrLf & "x = x0 + hx * 0.78867513459481"
        x += vbCrLf & "For i = 1 To " & n
        x += vbCrLf & "y0 = " & y0
        x += vbCrLf & "y1 = " & y1
        x += vbCrLf & "hy = (y1 - y0) / " & n
        x += vbCrLf & "sk1 = y0 + hy * 0.21132486540518"
        x += vbCrLf & "sk2 = y0 + hy * 0.78867513459481"
        x += vbCrLf & "rety = 0"

        x += vbCrLf & "For j = 1 To " & n
        x += vbCrLf & "y = sk2" 'y也是自变或因变量,不需要定义
        x += vbCrLf & "rety += " & f
        x += vbCrLf & "y = sk1" 'y也是自变或因变量,不需要定义
        x += vbCrLf & "rety += " & f
        x += vbCrLf & "sk2 += hy"
        x += vbCrLf & "sk1 += hy"
        x += vbCrLf & "Next"

        x += vbCrLf & "ret += rety * hy / 2"
        x += vbCrLf & "x += hx"
        x += vbCrLf & "Next"
        x += vbCrLf & "ret *= hx / 2"
        x += vbCrLf & "Return ret.ToString"
        x += vbCrLf & "End Function"
        Return RunCode(x)
    End Function
    '二重积分
    Public Sub GaussIntxy(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal x1 As String, ByVal y As String, ByVal y0 As String, ByVal y1 As String, ByVal n As String, ByVal name_ As String) '求二重积分 n为正整数，name_为字符串变量名
        Dim index As Integer = GetSymIndex(f)
        If index > -1 Then f = SymsMath(1, index)
        index = GetSymIndex(x1)
        If index > -1 Then x1 = SymsMath(1, index)

        index = GetSymIndex(x0)
        If index > -1 Then x0 = SymsMath(1, index)
        index = GetSymIndex(y1) : If index > -1 Then y1 = SymsMath(1, index)

        index = GetSymIndex(y0) : If index > -1 Then y0 = SymsMath(1, index)

        f = GaussIntxy(f, x, x0, x1, y, y0, y1, n)
        If f = "" Then
            DispContant("请检查表达式是否有误")
            Exit Sub
        End If
        index = MathIndex(name_)
        Dim v(,) As Double = {{CDbl(f)}}
        Math1(index).m = 1
        Math1(index).SetK(v)
        显示矩阵(v, 1, index)
    End Sub
    '二阶常微分方程处理函数
    Private Sub OrdDifferential2(ByVal f As String, ByVal p As String, ByVal q As String, ByVal ua As String, ByVal ub As String, ByVal a As String, ByVal b As String, ByVal x0 As String, ByVal x As String, ByVal n As String, ByVal name_ As String)
        Dim a_, b_, ua_, ub_ As Double, index As Integer
        index = GetSymIndex(f)
        If index > -1 Then f = SymsMath(1, index)
        index = GetSymIndex(p)
        If index > -1 Then p = SymsMath(1, index)
        index = GetSymIndex(q)
        If index > -1 Then q = SymsMath(1, index)
        Dim u(0, 0) As Double, i As Integer = GetMathIndex(x0), sz As Double
        If i = -1 Then
            Try
                u(0, 0) = CDbl(x0)
            Catch ex As Exception
                DispContant("错误的变量:" & x0)
                Exit Sub
            End Try
            sz = 1
        Else
            sz = Math1(i).m
            Math1(i).GetK(u)
        End If
        Try
            ua_ = CDbl(ua) : ub_ = CDbl(ub)
            ' index is reused to hold the step count n; it is overwritten again by MathIndex
            ' before storing.
            b_ = CDbl(b) : a_ = CDbl(a) : index = CInt(n)
        Catch ex As Exception
            DispContant("参数中有错误的数字变量")
            Exit Sub
        End Try
        If Run_Function.OrdDifferential2(f, p, q, ua_, ub_, x, a_, b_, index, u, CInt(sz)) Then
            index = MathIndex(name_)
            Math1(index).m = sz
            Math1(index).SetK(u)
            显示矩阵(u, sz, index)
        Else
            DispContant("计算出错,请仔细检查参数设置是否符合要求.")
        End If
    End Sub
    '等比数列处理函数
    Private Sub sequence(ByVal a0 As String, ByVal q As String, ByVal n1 As String, ByVal name_ As String, ByVal isMul As String)
        Dim d, qq As Double, n, i As Integer, x(,) As Double
        Try
            d = CDbl(a0) : qq = CDbl(q) : n = CInt(n1)
        Catch ex As System.Exception
            DispContant("错误的数据")
            Exit Sub
        End Try
        ' CInt rounds, so the count is also checked as a Double; 0.4 would round to 0 but is
        ' rejected here, and 0.6 is rejected although it rounds to 1.
        If CDbl(n1) < 1 Then
            DispContant("数据数不能小于1:" & n1)
            Exit Sub
        Else
            ' n becomes the last column index, so the array holds exactly n1 values.
            n -= 1
            ReDim x(0, n)
            i = 1
            x(0, 0) = d
            ' For strings, = Nothing is also true for "", so both an empty and an absent isMul
            ' select multiplication.
            If isMul = Nothing Then
                While i <= n
                    x(0, i) = x(0, i - 1) * qq
                    i += 1
                End While
            Else
                ' Only the division path needs the zero check; multiplying by 0 simply yields
                ' zeros after the first term.
                If qq = 0 Then
                    DispContant("除数不能为0:" & q)
                    Exit Sub
                End If
                While i <= n
                    x(0, i) = x(0, i - 1) / qq
                    i += 1
                End While
            End If
        End If
        i = MathIndex(name_)
        Math1(i).m = 1
        Math1(i).SetK(x)
        显示矩阵(x, 1, i)
    End Sub

    ''' <summary>
    ''' Builds the sequence a0, f(a0), f(f(a0)), … with n_ terms by generating a loop that applies f
    ''' to x. The values are joined with commas, run through RunCode, split and stored as one row.
    ''' </summary>
    Private Sub sequence2(ByVal f As String, ByVal a0 As String, ByVal n_ As String, ByVal name_ As String)
        Dim ss As String, i As Integer
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        Try
            i = CInt(n_)
            If i < 1 Then
                DispContant("数列构造的数据不能小于1:" & n_)
                Exit Sub
            End If
        Catch ex As Exception
            DispContant("错误的数据:" & n_)
            Exit Sub
        End Try
        f = SplitLongExpression(f)
        ss = "Public Function Main() as string"
        ss &= vbCrLf & "dim x as double=" & a0
        ' The loop runs n_-1 times and appends x before each update; the final append adds the
        ' last value, giving n_ numbers. For n_ = 1 only a0 is returned.
        ss &= vbCrLf & "dim i as integer=" & (i - 1).ToString
        ss &= vbCrLf & "dim ret as string"
        ss &= vbCrLf & "while i>0"
        ss &= vbCrLf & "i-=1"
        ss &= vbCrLf & "ret+=Cstr(x)+"","""
        ss &= vbCrLf & "x=" & f
        ss &= vbCrLf & "end while"
        ss &= vbCrLf & "ret+=Cstr(x)"
        ss &= vbCrLf & "return ret"
        ss &= vbCrLf & "End Function"
        f = RunCode(ss)
        ' An empty RunCode result stores and shows nothing.
        If f <> Nothing Then
            Dim ds() As String, v(,) As Double
            ReDim v(0, i - 1)
            ds = f.Split(","c)
            For i = 0 To ds.Length - 1
                ' These texts are how CStr renders positive infinity, NaN and negative infinity
                ' under a Chinese culture, so a division by zero in f appears here before CDbl is
                ' tried.
                If ds(i) = "正无穷大" Or ds(i) = "非数字" Or ds(i) = "负无穷大" Then
                    DispContant("你的表达式出现除0的情况,请仔细检查!")
                    Exit Sub
                Else
                    v(0, i) = CDbl(ds(i))
                End If
            Next
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(v)
            显示矩阵(v, 1, i)
        End If
    End Sub

    ''' <summary>
    ''' Returns the p-quantile of all values of matrix k, with p in [0,1). The values are flattened
    ''' row by row, sorted ascending and indexed by p*N; the result is stored as a 1×1 matrix.
    ''' </summary>
    Private Sub DataAnalysisQuantile(ByVal np As String, ByVal k As String, ByVal name_ As String)
        Dim a(0, 0) As Double, d() As Double = {0}, j As Integer = GetMathIndex(k)
        If j = -1 Then
            DispContant("此变量非矩阵变量:" & k)
            Exit Sub
        End If
        Dim i, m, k0, n As Integer, t, p As Double
        Try
            p = CDbl(np)
            If p < 0 Or p >= 1 Then
                DispContant("此参数的范围必须是在[0,1)之间:" & np)
                Exit Sub
            End If
        Catch ex As Exception
            DispContant("此参数必须为数字变量:" & np)
            Exit Sub
        End Try
        i = Math1(j).m
        Math1(j).GetK(a)
        ' m is the last column index, derived from the total count divided by the row count.
        m = a.Length \ i - 1
        i -= 1
        ReDim d(a.Length - 1)
        n = 0
        For j = 0 To i
            For k0 = 0 To m
                d(n) = a(j, k0) : n += 1
            Next
        Next
        n -= 1
        ' Exchange sort: each position is compared with every later one and swapped when larger,
        ' giving ascending order in O(N²).
        For i = 0 To n
            m = i
            While m < n
                m += 1
                If d(i) > d(m) Then t = d(i) : d(i) = d(m) : d(m) = t
            End While
        Next
        ' With N sorted values, t = p*N. Assigning to an Integer rounds, so i is stepped down to
        ' floor(t). An exact index uses the average of d(i-1) and d(i), otherwise d(i). For N=10
        ' and p=0.25, t=2.5, i=2, and the result is d(2). For p=0.5 the result is (d(4)+d(5))/2.
        t = p * d.Length
        i = t
        If i > t Then i -= 1
        If i * 1.0 <> t Then
            t = d(i)
        ElseIf i > 0 Then
            t = d(i) + d(i - 1)
            t /= 2
        Else
            ' Reached only when p = 0, which returns the minimum.
            t = d(0)
        End If
        j = MathIndex(name_)
        Math1(j).m = 1
        ReDim a(0, 0)
        a(0, 0) = t
        Math1(j).SetK(a)
        显示矩阵(a, 1, j)
    End Sub

    ''' <summary>
    ''' Computes sample skewness and kurtosis of all values in matrix k and stores them as a 1×2
    ''' row, skewness first. At least 10 values are required.
    ''' </summary>
    Private Sub DataAnalysisFeatures(ByVal k As String, ByVal name_ As String)
        Dim i, m, j, l As Integer, n, t, a, b As Double, d(,) As Double
        i = GetMathIndex(k)
        If i = -1 Then
            DispContant("无法识别的矩阵变量:" & k)
            Exit Sub
        Else
            ReDim d(0, 0)
            Math1(i).GetK(d)
            If d.Length < 10 Then
                DispContant("本程序规定,在进行数据分析求其数字偏度与峰度特征时,数据个数不能少于10:" & k)
                Exit Sub
            End If
            j = Math1(i).m
            m = d.Length \ j - 1
            j -= 1
            For i = 0 To j
                For l = 0 To m
                    t += d(i, l)
                Next
            Next
            n = 0
            a = 0
            b = 0
            ' t becomes the mean. It started at the Double default of 0, and the sum runs over
            ' every element row by row.
            t /= d.Length
            Dim p As Double
            For i = 0 To j
                For l = 0 To m
                    p = d(i, l) - t
                    p *= p
                    n += p
                    ' One pass accumulates the second, third and fourth central moments in n, a
                    ' and b.
                    a += p * (d(i, l) - t)
                    b += p * p
                Next
            Next
            ' n is now the sample variance with divisor N-1. If all values are equal it is 0, and
            ' both results become NaN instead of raising an error.
            n /= d.Length - 1
            a *= d.Length / ((d.Length - 1) * (d.Length - 2) * n * Math.Sqrt(n))
            ' Kurtosis is N(N+1)Σd⁴/s⁴ minus 3(N-1)³, all over (N-1)(N-2)(N-3). The -3 term makes
            ' a normal sample give about 0.
            b = (b * d.Length * (d.Length + 1) / (n * n) - 3 * (d.Length - 1) ^ 3) / ((d.Length - 1) * (d.Length - 2) * (d.Length - 3))
            ReDim d(0, 1)
            d(0, 0) = a
            d(0, 1) = b
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(d)
            显示矩阵(d, 1, i)
        End If
    End Sub

    ''' <summary>
    ''' Reads coordinate matrices pox and poy, which must have the same size and row count, into
    ''' flat arrays x and y. IsArea 2 stores Run_Function.PolyCentroid(x, y). Other values except 1
    ''' compute two moments with Run_Function.TriangleInertiaMoment and store them with their sum as
    ''' a 3×1 column. An unknown matrix name jumps to L, with pox reused to carry that name.
    ''' </summary>
    Private Sub Momentofinertia(ByVal pox As String, ByVal poy As String, ByVal drx As String, ByVal dry As String, ByVal name_ As String, ByVal IsArea As Int16)
        Dim v(0, 0) As Double, x(0) As Double, y(0) As Double
        Dim a(1) As Double, b(1) As Double, s1, n, i, j, l As Integer
        n = GetMathIndex(pox)
        If n = -1 Then DispContant("非矩阵变量:" & pox) : Exit Sub
        Math1(n).GetK(v)
        If v.Length < 3 Then DispContant("矩阵里的数据个数必须大于2") : Exit Sub
        s1 = Math1(n).m
        i = v.Length \ s1 - 1 : s1 -= 1
        ReDim x(v.Length - 1) : l = 0
        For n = 0 To s1
            For j = 0 To i
                x(l) = v(n, j) : l += 1
            Next
        Next
        n = GetMathIndex(poy)
        If n = -1 Then pox = poy : GoTo L
        Math1(n).GetK(v)
        If v.Length <> x.Length Or s1 + 1 <> Math1(n).m Then DispContant("矩阵维数不对应:" & poy) : Exit Sub
        ReDim y(v.Length - 1) : l = 0
        For n = 0 To s1
            For j = 0 To i
                y(l) = v(n, j) : l += 1
            Next
        Next
        If IsArea = 1 Then
        ElseIf IsArea = 2 Then
            v = Run_Function.PolyCentroid(x, y)
        Else
            ' As with any string, = Nothing is also true for "". With both directions omitted, a =
            ' (0, 10) and b = (0, 0).
            If drx = Nothing And dry = Nothing Then
                a(1) = 10
            Else
                n = GetMathIndex(drx)
                If n = -1 Then pox = drx : GoTo L
                s1 = Math1(n).m
                Math1(n).GetK(v)
                If v.Length <> 2 Then DispContant("方向向量矩阵只能包含2个数据:" & drx) : Exit Sub
                ' A direction may be a 1×2 row or a 2×1 column; s1, its row count, selects which
                ' elements are read.
                If s1 = 1 Then a(0) = v(0, 0) : a(1) = v(0, 1) Else a(0) = v(0, 0) : a(1) = v(1, 0)
                n = GetMathIndex(dry)
                If n = -1 Then pox = dry : GoTo L
                Math1(n).GetK(v)
                ' The second direction must have the same orientation as the first.
                If v.Length <> 2 Or s1 <> Math1(n).m Then DispContant("方向向量矩阵维数不对应:" & dry) : Exit Sub
                If s1 = 1 Then b(0) = v(0, 0) : b(1) = v(0, 1) Else b(0) = v(0, 0) : b(1) = v(1, 0)
            End If
            ReDim v(2, 0)
            Dim t() As Double
            t = Run_Function.TriangleInertiaMoment(x, y, a, b)
            v(0, 0) = t(0)
            v(1, 0) = t(1)
            v(2, 0) = t(0) + t(1)
        End If
        n = MathIndex(name_)
        ' Setting m to the element count stores the result as a single column.
        Math1(n).m = v.Length
        Math1(n).SetK(v)
        显示矩阵(v, v.Length, n)
        Exit Sub
L:      DispContant("非矩阵变量:" & pox)
        Exit Sub
    End Sub
    ''' <summary>
    ''' With n = 1 the matrix k is plotted as is. Otherwise its values are counted into bins whose
    ''' edges are the strictly increasing values of b, and bin midpoints are plotted against counts.
    ''' </summary>
    Private Sub DataAnsysPlot(ByVal k As String, ByVal b As String, ByVal n As Integer, ByVal name_ As String)
        Dim v(0, 0) As Double, i, m, l, j, p, q As Integer, x(0) As Double, d(,) As Double, t As Double
        i = GetMathIndex(k)
        If i = -1 Then
            DispContant("无法识别的矩阵变量:" & k)
        ElseIf n = 1 Then
            Dim f As New FormFPlot, s1(0) As Matrix
            s1(0) = Math1(i)
            f.x = s1 : f.Number = True : f.Show()
        Else
            Math1(i).GetK(v)
            n = Math1(i).m
            m = v.Length \ n - 1
            n -= 1
            ReDim x(v.Length - 1) : l = 0
            For i = 0 To n
                For j = 0 To m
                    x(l) = v(i, j) : l += 1
                Next
            Next
            i = GetMathIndex(b)
            If i = -1 Then
                DispContant("无法识别的矩阵变量:" & b)
                Exit Sub
            End If
            Math1(i).GetK(v)
            ' At least two edges are needed to form one bin.
            If v.Length = 1 Then
                DispContant(b & ":矩阵变量里的数据不能少于2个")
                Exit Sub
            End If
            m = Math1(i).m
            n = v.Length \ m - 1
            m -= 1
            ' Increasing order is checked across row ends too, comparing the last element of one
            ' row with the first of the next.
            For i = 0 To m
                For j = 0 To n
                    '检验数据是由小到大排列的
                    If i = 0 Then
                        If j > 0 Then
                            If v(i, j - 1) >= v(i, j) Then
                                DispContant(b & ":矩阵变量里的数据不是由小到大排列的")
                                Exit Sub
                            End If
                        End If
                    Else
                        If j = 0 Then
                            If v(i - 1, n) >= v(i, 0) Then
                                DispContant(b & ":矩阵变量里的数据不是由小到大排列的")
                                Exit Sub
                            End If
                        Else
                            If v(i, j - 1) >= v(i, j) Then
                                DispContant(b & ":矩阵变量里的数据不是由小到大排列的")
                                Exit Sub
                            End If
                        End If
                    End If
                Next
            Next
            '利用交换排序法排列数据由小到大
            l = x.Length - 1
            For i = 0 To l
                j = i
                While j < l
                    j += 1
                    If x(i) > x(j) Then t = x(i) : x(i) = x(j) : x(j) = t
                End While
            Next
            ' Slot j counts values with exactly j edges at or below them, so v.Length + 1 slots
            ' cover below-first through at-or-above-last.
            ReDim d(0, v.Length)
            For i = 0 To l
                j = 0
                For p = 0 To m
                    For q = 0 To n
                        ' A value equal to an edge falls into the bin to its right.
                        If x(i) < v(p, q) Then GoTo L1
                        j += 1
                    Next
                Next
L1:             d(0, j) += 1
            Next
            l = v.Length - 2
            Dim d1(,) As Double, d2(,) As Double
            ReDim d1(0, l), d2(0, l), x(v.Length - 1)
            p = 0
            For i = 0 To m
                For j = 0 To n
                    x(p) = v(i, j) : p += 1
                Next
            Next
            ' Only counts between consecutive edges are kept, and the values below the first edge
            ' or at or above the last are dropped. For edges 0, 10, 20 and values 5, 12, 25, d =
            ' 0, 1, 1, 1, so counts 1, 1 are plotted at midpoints 5 and 15.
            For p = 0 To l
                d2(0, p) = d(0, p + 1)
                d1(0, p) = (x(p) + x(p + 1)) / 2
            Next
            Dim Math2(1) As Matrix
            Math2(0) = New Matrix : Math2(0).m = 1 : Math2(0).SetK(d1)
            Math2(1) = New Matrix : Math2(1).m = 1 : Math2(1).SetK(d2)
            '显示图画
            Dim f As New FormFPlot
            f.x = Math2 : f.Number = True : f.Show()
        End If
    End Sub

    ''' <summary>
    ''' Builds a data table with one column per named matrix, each flattened row by row. All
    ''' matrices must match the first in size and row count. Pearson or Spearman correlation is
    ''' computed over the table, and the result is stored with k.Length rows.
    ''' </summary>
    Private Sub DataPearsonOrSpearman(ByVal k() As String, ByVal IsPearson As Boolean, ByVal name_ As String)
        Dim v2(0, 0) As Double, v1(0, 0) As Double, i, j, m, n, l, length2, kk As Integer
        i = GetMathIndex(k(0))
        If i = -1 Then
            DispContant("无法识别的矩阵变量:" & k(0))
            Exit Sub
        End If
        m = Math1(i).m
        Math1(i).GetK(v1)
        If v1.Length < 2 Then
            DispContant("测试数据的矩阵里的数据个数本程序规定不能少于2个:" & k(0))
            Exit Sub
        End If
        n = v1.Length \ m - 1
        length2 = v1.Length
        ReDim v2(v1.Length - 1, k.Length - 1)
        For kk = 0 To k.Length - 1
            i = GetMathIndex(k(kk))
            If i = -1 Then
                ' k(0) is overwritten only so the message can name the unrecognised variable.
                k(0) = k(kk)
                DispContant("无法识别的矩阵变量:" & k(0))
                Exit Sub
            End If
            Math1(i).GetK(v1)
            If v1.Length <> length2 Or m <> Math1(i).m Then
                DispContant(k(kk) & ":矩阵变量维数与前面的矩阵变量的维数不对应")
                Exit Sub
            End If
            j = 0
            ' m holds the row count here, not the last index, hence m - 1.
            For i = 0 To m - 1
                For l = 0 To n
                    v2(j, kk) = v1(i, l)
                    j += 1
                Next
            Next
        Next
        m = k.Length - 1
        If IsPearson Then
            ' v1 still holds the last matrix, whose length the check above ties to length2. The
            ' arguments are therefore the last row index and the last column index of v2.
            v1 = Run_Function.DataPearson(v2, v1.Length - 1, m)
        Else
            v1 = Run_Function.DataSpearman(v2, v1.Length - 1, m)
        End If
        i = MathIndex(name_)
        Math1(i).m = k.Length
        Math1(i).SetK(v1)
        显示矩阵(v1, k.Length, i)
    End Sub


End Class
