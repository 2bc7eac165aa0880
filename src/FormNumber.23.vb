' Adds calculations on named variables to the form: bitwise logic on signed binary-digit strings,
' Fourier coefficients, a symmetric Toeplitz solve, multiple linear regression and a two-phase
' simplex linear program. Operands are looked up in the shared SymsMath symbol table or the Math1
' matrix list. The Sub routines write their result back to the entry that SymIndex or MathIndex
' returns for name_. The numeric kernels (number conversion, Fourier, Toeplitz, matrix product,
' Cholesky) live in Run_Function, while these routines check shapes, build the arrays those
' kernels take and format the output. Errors are reported through DispContant followed by an early
' exit, before anything is stored.
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Applies AND (Type_ 1), OR (2), XOR (3) or, for any other Type_, NOT of a alone, to operands
    ''' that may be symbol names or literals. Each operand is converted, split at the point into
    ''' integer and fraction digits, and given a leading sign digit: 0 for nonnegative, 1 for
    ''' negative. The sign digits therefore combine bitwise like the others. The result's first
    ''' digit sets its sign again, and the rest is converted back and stored under name_.
    ''' </summary>
    Private Sub BitCompute(ByVal a As String, ByVal b As String, ByVal Type_ As UInt16, ByVal name_ As String)
        Dim p As Int32, A_ As String, A1 As String, B_ As String, B1 As String, Ai As Boolean, Bi As Boolean
        Dim tmp As String
        ' A name found in the symbol table is replaced by its stored value; otherwise the text
        ' itself is used as the literal.
        p = GetSymIndex(a)
        If p > -1 Then a = SymsMath(1, p)
        If b <> "" Then
            p = GetSymIndex(b)
            If p > -1 Then b = SymsMath(1, p)
        End If
        ' An empty conversion result is the failure signal, so the routine stops before touching
        ' the target symbol.
        tmp = Run_Function.Cov_2_10_16(a, 0, 5)
        If tmp = "" Then DispContant("错误的16进制数据:" & a) : Exit Sub
        a = tmp
        ' Only a point after the first character splits the number, and Mid skips the point
        ' itself, so "10.01" gives integer "10" and fraction "01".
        p = a.IndexOf(".")
        If p > 0 Then
            A_ = Mid(a, 1, p)
            A1 = Mid(a, p + 2, a.Length - p - 1)
        Else
            A_ = a
            A1 = ""
        End If
        If A_.StartsWith("-") Then
            Ai = False
            A_ = Mid(A_, 2, A_.Length - 1)
        Else
            Ai = True
        End If
        ' The second operand is parsed only for the two-operand types; NOT never reads b, B_ or
        ' B1.
        If Type_ < 4 Then
            tmp = Run_Function.Cov_2_10_16(b, 0, 5)
            If tmp = "" Then DispContant("错误的16进制数据:" & b) : Exit Sub
            b = tmp
            p = b.IndexOf(".")
            If p > 0 Then
                B_ = Mid(b, 1, p)
                B1 = Mid(b, p + 2, b.Length - p - 1)
            Else
                B_ = b
                B1 = ""
            End If
            If B_.StartsWith("-") Then
                Bi = False
                B_ = Mid(B_, 2, B_.Length - 1)
            Else
                Bi = True
            End If
            ' Integer parts are padded on the left and fractions on the right so each digit
            ' position lines up; for example "101" and "11" become "101" and "011".
            If A_.Length > B_.Length Then
                B_ = StrDup(A_.Length - B_.Length, "0") & B_
            Else
                A_ = StrDup(B_.Length - A_.Length, "0") & A_
            End If
            If A1.Length > B1.Length Then
                B1 = B1 & StrDup(A1.Length - B1.Length, "0")
            Else
                A1 = A1 & StrDup(B1.Length - A1.Length, "0")
            End If
            ' The sign digit goes in front after padding, so both strings keep the same length;
            ' continuing the example, "0101" AND "0011" gives "0001", a nonnegative result with
            ' digits "001".
            If Bi Then
                B_ = "0" & B_
            Else
                B_ = "1" & B_
            End If
        End If
        If Ai Then
            A_ = "0" & A_
        Else
            A_ = "1" & A_
        End If
        tmp = ""
        ' Integer digits are walked from the right and prepended to tmp, fraction digits from the
        ' left and appended, with the point inserted only when a fraction exists; the tests
        ' against "1" treat the converted text as binary digits.
        If Type_ = 1 Then    '与
            p = A_.Length
            While p > 0
                a = Mid(A_, p, 1)
                b = Mid(B_, p, 1)
                If "1" = b And a = "1" Then
                    tmp = "1" & tmp
                Else
                    tmp = "0" & tmp
                End If
                p = p - 1
            End While
            If A1.Length > 0 Then
                p = 0
                tmp = tmp & "."
                While p < A1.Length
                    p = p + 1
                    a = Mid(A1, p, 1)
                    b = Mid(B1, p, 1)
                    If "1" = b And a = "1" Then
                        tmp = tmp & "1"
                    Else
                        tmp = tmp & "0"
                    End If
                End While
            End If
        ElseIf Type_ = 2 Then   '或
            p = A_.Length
            While p > 0
                a = Mid(A_, p, 1)
                b = Mid(B_, p, 1)
                If "1" = b Or a = "1" Then
                    tmp = "1" & tmp
                Else
                    tmp = "0" & tmp
                End If
                p = p - 1
            End While
            If A1.Length > 0 Then
                p = 0
                tmp = tmp & "."
                While p < A1.Length
                    p = p + 1
                    a = Mid(A1, p, 1)
                    b = Mid(B1, p, 1)
                    If "1" = b Or a = "1" Then
                        tmp = tmp & "1"
                    Else
                        tmp = tmp & "0"
                    End If
                End While
            End If
        ElseIf Type_ = 3 Then  '异或
            ' XOR compares the two characters directly, so equal digits give 0 and different ones
            ' give 1.
            p = A_.Length
            While p > 0
                a = Mid(A_, p, 1)
                b = Mid(B_, p, 1)
                If a = b Then
                    tmp = "0" & tmp
                Else
                    tmp = "1" & tmp
                End If
                p = p - 1
            End While
            If A1.Length > 0 Then
                p = 0
                tmp = tmp & "."
                While p < A1.Length
                    p = p + 1
                    a = Mid(A1, p, 1)
                    b = Mid(B1, p, 1)
                    If a = b Then
                        tmp = tmp & "0"
                    Else
                        tmp = tmp & "1"
                    End If
                End While
            End If
        Else                   '非
            ' NOT flips every digit, the sign digit included, so a nonnegative operand comes out
            ' negative and the reverse.
            p = A_.Length
            While p > 0
                a = Mid(A_, p, 1)
                If a = "1" Then
                    tmp = "0" & tmp
                Else
                    tmp = "1" & tmp
                End If
                p = p - 1
            End While
            If A1.Length > 0 Then
                p = 0
                tmp = tmp & "."
                While p < A1.Length
                    p = p + 1
                    a = Mid(A1, p, 1)
                    If a = "1" Then
                        tmp = tmp & "0"
                    Else
                        tmp = tmp & "1"
                    End If
                End While
            End If
        End If
        ' Mode 2 converts the digit string, without its sign digit, back for storage; a leading 1
        ' makes the stored text negative.
        If tmp.StartsWith("0") Then Ai = True Else Ai = False
        a = Mid(tmp, 2, tmp.Length - 1)
        tmp = Run_Function.Cov_2_10_16(a, 0, 2)
        If Ai = False Then tmp = "-" & tmp
        ' The slot for name_ is overwritten with the result and redisplayed.
        p = SymIndex(name_)
        SymsMath(1, p) = tmp
        DispSyms(p)
    End Sub
    ''' <summary>
    ''' Resolves f through the symbol table and checks that n is a whole number of at least 1 and
    ''' that a and b are numbers. It then lets Run_Function.Fourier fill the array r, with a and b
    ''' as the interval bounds. On success r is stored under name_ as a matrix with n+1 rows.
    ''' </summary>
    Private Sub Fourier(ByVal f As String, ByVal n As String, ByVal a As String, ByVal b As String,
                        ByVal x As String, ByVal name_ As String)
        Dim tmp As Int32, n_ As Int32, a_ As Double, b_ As Double, x_ As String
        Dim r(,) As Double
        tmp = GetSymIndex(f)
        If tmp > -1 Then f = SymsMath(1, tmp)
        Try
            ' Assigning the string to an Int32 converts it, so a non-numeric n throws and is
            ' reported by the Catch.
            n_ = n
            If n_ < 1 Then DispContant("参数必须大于0" & n) : Exit Sub
        Catch et As Exception
            DispContant("参数有误:" & n)
            Exit Sub
        End Try
        Try
            a_ = a
            b_ = b
        Catch et As Exception
            DispContant("逼近区间出现非数字参数")
            Exit Sub
        End Try
        x_ = x
        ' Bounds are inclusive, so r has n+1 rows and two columns; n = 3 gives a 4-by-2 array.
        ReDim r(n, 1)
        If Run_Function.Fourier(f, x_, a_, b_, n_, r) Then
            tmp = MathIndex(name_)
            Math1(tmp).m = n + 1
            Math1(tmp).SetK(r)
            显示矩阵(r, n + 1, tmp)
        Else
            DispContant("函数运行出错,请仔细检查你的输入参数是否有误.")
        End If
    End Sub
    ''' <summary>
    ''' Accepts T as a square symmetric Toeplitz matrix with n rows, as a single row (n = 1) or as a
    ''' single column of length n, and reduces it to its defining sequence. It then solves against
    ''' the column B with Run_Function.SolveEquToeplitz and copies the solution into ret. Any shape
    ''' or solver failure is reported and returns False.
    ''' </summary>
    Private Function LevinsonToeplitz(ByVal T(,) As Double, ByVal B(,) As Double, ByVal n As Int32, ByRef ret(,) As Double) As Boolean '求解Toeplitz方程Rx=G,其中R=Toeplitz{r0,r1,...,rn-1}为对称正定的Toeplitz矩阵,并且r0=1
        Dim tmp1() As Double, tmp2() As Double, tmp3() As Double, i, j, k, t_ As Int32
        If n * n = T.Length Then
            i = n
            n = n - 1
            t_ = 0
            For i = 0 To n
                k = 1
                ' Here k = j - i, so each diagonal entry T(j, j-i) must equal T(i, 0), and T must
                ' equal its transpose. For n = 3 the checks include T(0,0)=T(1,1)=T(2,2) and
                ' T(1,0)=T(2,1).
                For j = i + 1 To n
                    If T(i, j) <> T(j, i) Or T(i, 0) <> T(j, k) Then
                        DispContant("矩阵非对称Toeplitz矩阵.")
                        Return False
                    End If
                    k = k + 1
                Next
            Next
        Else
            If n = 1 Then               '横向Toeplitz
                n = 0
                ' For a row, the copy loop below runs over columns 0..t_ of row 0.
                t_ = T.Length - 1
                i = T.Length
            Else
                If n <> T.Length Then  '列向Toeplitz
                    DispContant("矩阵变量维数不正确.")
                    Return False
                Else
                    i = n
                    n = n - 1
                    t_ = 0
                End If
            End If
        End If
        ' In the square case the For loop leaves i one past its upper bound, which is the original
        ' n. So in every branch i is the order of the system here, and B must have that many
        ' entries.
        If B.Length <> i Then
            DispContant("2矩阵变量维数不正确.")
            Return False
        End If
        k = 0
        i = i - 1
        ReDim tmp1(i), tmp2(i), tmp3(0)
        ' The first column (t_ = 0) is taken for a square or column input, and the whole row when
        ' t_ is the last column index; the square check above makes the first column a full
        ' description.
        For i = 0 To n
            For j = 0 To t_
                tmp1(k) = T(i, j)
                k = k + 1
            Next
        Next
        n = B.Length - 1
        For i = 0 To n
            tmp2(i) = B(i, 0)
        Next
        If Run_Function.SolveEquToeplitz(tmp1, tmp2, tmp3) Then
            ' ret is rebuilt as a column with one row per entry of B, filled from the solver's
            ' output array.
            ReDim ret(n, 0)
            For i = 0 To n
                ret(i, 0) = tmp3(i)
            Next
            Return True
        Else
            DispContant("Toeplitz矩阵当中数据有误,矩阵奇异.")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Fits f(0) as a least-squares linear combination of f(1), f(2)... plus a constant term. Every
    ''' matrix must match f(0) in row count and element count, and the elements at one row-by-row
    ''' position form one sample. The coefficients come from the normal equations solved by
    ''' Cholesky, followed by fit statistics. name_ receives a 2-row matrix of coefficients
    ''' (constant last) over their partial correlation coefficients.
    ''' </summary>
    Private Sub linreg(ByVal f() As String, ByVal name_ As String)
        Dim m(f.Length - 1) As Int32, t As Int32, n As Int32, A1(,) As Double, i As Int32, j As Int32, k As Int32, c(,) As Double
        Dim ksum As Double, t1 As Double, tmp As String, f1 As Double, dctot(,) As Double, m1 As Double, k1 As Int32, k2 As Int32
        Dim A2(,) As Double, dcpl(,) As Double, xishu(,) As Double, b(,) As Double, f2 As Double, p As Int32
        t = GetMathIndex(f(0))
        If t = -1 Then
            DispContant("无法识别的矩阵变量:" & f(0))
            Exit Sub
        End If
        m(0) = t
        n = Math1(t).m
        k = Math1(t).K1.Length
        For i = 1 To f.Length - 1
            t = GetMathIndex(f(i))
            If t = -1 Then
                DispContant("无法识别的矩阵变量:" & f(i))
                Exit Sub
            End If
            If Not Math1(t).m = n Or Not Math1(t).K1.Length = k Then
                DispContant("矩阵[" & f(i) & "]与矩阵[" & f(0) & "]维数不一致")
                Exit Sub
            End If
            m(i) = t
        Next
        j = f.Length - 1
        n = k - 1
        ' A1 has one row per regressor plus a last row of ones for the constant and one column per
        ' sample; A2 is its transpose, and xishu holds the observed values.
        ReDim A1(j, n), A2(n, j), c(j, j), xishu(n, 0), b(0, 0)
        ' k1 and k2 are the last column and row indices of each input; 3-by-4 matrices give k =
        ' 12, k1 = 3, k2 = 2 and n = 11, that is twelve samples.
        k1 = k \ Math1(m(0)).m - 1
        k2 = Math1(m(0)).m - 1
        For i = 1 To m.Length - 1     '拷贝第i列
            t1 = 0
            For p = 0 To k2
                For t = 0 To k1
                    A1(i - 1, t1) = Math1(m(i)).K1(p, t)
                    A2(t1, i - 1) = A1(i - 1, t1)
                    t1 = t1 + 1
                Next
            Next
        Next
        For i = 0 To n     '设置常数值为1
            A1(j, i) = 1
            A2(i, j) = 1
        Next
        k = 0
        For i = 0 To k2
            For t = 0 To k1
                xishu(k, 0) = Math1(m(0)).K1(i, t)
                k = k + 1
            Next
        Next
        '求解正规方程,求出系数
        Run_Function.Math_Matrix_Mul(A1, A2, n + 1, c)
        ' c now holds A1 times its transpose, and A2 is reused to receive A1*y; both feed the
        ' Cholesky solve for b, whose result code must be 1.
        Run_Function.Math_Matrix_Mul(A1, xishu, n + 1, A2)
        If Run_Function.Math_Matrix_Cholesky2(c, A2, b, False) <> 1 Then
            DispContant("求解失败,请检查数据是否有误!")
            Exit Sub
        End If
        ' The transpose is no longer needed, so A2 is resized to hold the fitted value of each
        ' sample.
        ReDim A2(n, 0)   '保存所有点对应的计算值
        For i = 0 To n
            ksum = 0
            For t = 0 To j
                ksum = ksum + A1(t, i) * b(t, 0)
            Next
            A2(i, 0) = ksum
        Next
        ' ksum is the residual sum of squares q, and f1 = sqrt(q / samples); residuals 1, -1, 0, 0
        ' give q = 2 and f1 = sqrt(0.5).
        ksum = 0   '计算标准偏差
        For i = 0 To n
            ksum = ksum + (xishu(i, 0) - A2(i, 0)) ^ 2
        Next
        f1 = (Math.Sqrt(ksum / (n + 1)))
        t1 = 0
        For i = 0 To n
            t1 = t1 + xishu(i, 0)
        Next
        ' m1 is the mean of the observations and t1 the total sum of squares about it, so the
        ' multiple correlation is sqrt(1 - q / t1).
        m1 = t1 / (n + 1)
        '计算复相关系数,计算回归平方和
        t1 = 0
        For i = 0 To n
            t1 = t1 + (xishu(i, 0) - m1) ^ 2
        Next
        f2 = (Math.Sqrt(1 - ksum / t1))
        '计算回归平方和
        t1 = 0
        For i = 0 To n
            t1 = t1 + (m1 - A2(i, 0)) ^ 2
        Next
        tmp = "偏差平方和=" & ksum.ToString
        tmp = tmp & vbNewLine & "平均标准偏差=" & f1.ToString
        tmp = tmp & vbNewLine & "复相关系数=" & f2.ToString
        tmp = tmp & vbNewLine & "回归平方和=" & t1.ToString
        tmp = tmp & vbNewLine & "求得的系数与对应的偏相关系数如下:"
        ReDim dctot(j, 0)  '保存偏相关系数
        ' For each coefficient t, the residuals are recomputed with that term left out, and the
        ' partial correlation is sqrt(1 - q / t1) with t1 that larger sum; the constant row is
        ' treated the same way.
        For t = 0 To j
            t1 = 0
            For i = 0 To n
                m1 = xishu(i, 0)
                For k = 0 To j
                    If Not k = t Then m1 = m1 - b(k, 0) * A1(k, i)
                Next
                t1 = t1 + m1 ^ 2
            Next
            dctot(t, 0) = Math.Sqrt(1 - ksum / t1)
        Next
        ' Row 0 holds the coefficients and row 1 their partial correlations, one column per
        ' regressor with the constant last.
        ReDim dcpl(1, j) '保存系数
        For i = 0 To j
            dcpl(0, i) = b(i, 0)
            dcpl(1, i) = dctot(i, 0)
        Next
        i = MathIndex(name_)
        Math1(i).m = 2
        Math1(i).SetK(dcpl)
        DispContant(tmp)
        显示矩阵(dcpl, 2, i)
    End Sub
    ''' <summary>
    ''' Solves a linear program by the simplex method on a dense table. A_ holds the constraint
    ''' coefficients, B_ the right-hand column, optional Type_ one relation code per row, and f_ the
    ''' objective row. IsMax is an integer whose negative sign selects minimizing. Rows that cannot
    ''' start from their added column go through an artificial first phase. The optimal x is
    ''' reported with the objective and constraints and stored under name_ as a 1-row matrix.
    ''' </summary>
    Private Sub LinProg(ByVal A_ As String, ByVal B_ As String, ByVal Type_ As String, ByVal f_ As String, ByVal IsMax As String, _
                        ByVal name_ As String)
        Dim ms(3) As Int32, m As Int32, n As Int32, b(,) As Double, i As Int32, j As Int32, c(,) As Double, k As Int32
        Dim f(), w(), t1 As Double, t2 As Double, ismin As Int32, ism As Int32, ism1 As Int32, qishu(,) As Double, t As Int32
        m = GetMathIndex(A_)
        If m = -1 Then
            DispContant("无法识别的矩阵变量:" & A_)
            Exit Sub
        End If
        ms(0) = m
        m = GetMathIndex(B_)
        If m = -1 Then
            DispContant("无法识别的矩阵变量:" & B_)
            Exit Sub
        ElseIf (Not Math1(ms(0)).m = Math1(m).m) Or (Not Math1(m).K1.Length = Math1(m).m) Then
            DispContant("矩阵变量维数有误:" & B_)
            Exit Sub
        End If
        ms(1) = m
        If Not Type_ = "" Then
            m = GetMathIndex(Type_)
            If m = -1 Then
                DispContant("无法识别的矩阵变量:" & Type_)
                Exit Sub
            ElseIf (Not Math1(ms(0)).m = Math1(m).m) Or (Not Math1(m).K1.Length = Math1(m).m) Then
                DispContant("矩阵变量维数有误:" & Type_)
                Exit Sub
            End If
            ms(2) = m
        Else
            ms(2) = -1
        End If
        m = GetMathIndex(f_)
        If m = -1 Then
            DispContant("无法识别的矩阵变量:" & f_)
            Exit Sub
        ElseIf Math1(m).m > 1 Or Math1(m).K1.Length * Math1(ms(0)).m > Math1(ms(0)).K1.Length Then
            DispContant("矩阵变量维数有误:" & f_)
            Exit Sub
        End If
        ms(3) = m
        Dim xs(), yi, xin As Int32
        m = Math1(ms(0)).m
        ' Example: a 2x3 A_ gives m=2, n=2 and j=6, so the table has 3 variable columns, 2
        ' added columns and 2 artificial columns.
        n = Math1(ms(0)).K1.Length \ m - 1
        j = 2 * m + n
        m = m - 1
        ReDim b(m + 1, j), c(m + 1, 0), f(j)
        'm=水平方程+方程线性规划数
        'n=不等式变量数
        ReDim xs(m)
        ' Row 0 stores the negated objective, so a negative entry marks a column whose increase
        ' raises it.
        For i = 0 To Math1(ms(3)).K1.Length - 1 '目标函数
            b(0, i) = -Math1(ms(3)).K1(0, i)
        Next
        ' Table layout: row 0 is the negated objective and rows 1 to m+1 are the constraints.
        ' Columns 0..n are the variables, n+1..n+m+1 hold one added column per constraint, whose
        ' index xs keeps as the starting basis, and n+m+2..j one artificial column per constraint.
        For i = 1 To m + 1    '目标方程
            For t = 0 To n
                b(i, t) = Math1(ms(0)).K1(i - 1, t)
            Next
        Next
        k = n
        For i = 1 To m + 1  '增加变量
            k = k + 1
            xs(i - 1) = k
            ' Without Type_, every added column gets +1. A positive Type_ entry (≥) gives -1, and any
            ' other entry (≤) gives +1.
            If ms(2) = -1 Then
                b(i, k) = 1
            ElseIf Math1(ms(2)).K1(i - 1, 0) > 0 Then
                b(i, k) = -1
            Else
                b(i, k) = 1
            End If
        Next
        ' Right-hand sides are made nonnegative by negating the whole row; this turns the row's
        ' added +1 into -1 and sends the row into the artificial phase below.
        For i = 0 To m
            c(i + 1, 0) = Math1(ms(1)).K1(i, 0)
            If c(i + 1, 0) < 0 Then
                c(i + 1, 0) = -c(i + 1, 0)
                For t = 0 To j
                    b(i + 1, t) = -b(i + 1, t)
                Next
            End If
        Next
        Try
            ' Assigning the string to an Int32 converts it. For a negative value row 0 is negated
            ' back, so the program maximizes -f, and the final value is negated again before it is
            ' reported.
            ismin = IsMax
        Catch ex1 As Exception
            DispContant("无法识别的变量:" & IsMax)
            Exit Sub
        End Try
        If ismin < 0 Then
            f_ = "min(f)="
            For i = 0 To j
                b(0, i) = -b(0, i)
            Next
        Else
            f_ = "max(f)="
        End If
        ' A row whose added column is not +1 (≥ or flipped) starts the basis from its
        ' artificial column n+m+1+i instead. Row 0 then first maximizes minus the sum of the
        ' artificials, and w keeps the objective row until that first phase ends.
        For i = 1 To m + 1
            If b(i, n + i) <> 1 Then
                If w Is Nothing Then
                    ReDim w(j)
                    For t = 0 To j
                        w(t) = b(0, t)
                        b(0, t) = 0
                    Next
                End If
                For t = 0 To j
                    b(0, t) = b(0, t) - b(i, t)
                Next
                ' c(0,0) collects minus the right-hand sides of the rows given artificials, which
                ' is the first-phase value at the starting basis.
                c(0, 0) = c(0, 0) - c(i, 0)
                b(i, n + m + 1 + i) = 1
                xs(i - 1) = n + m + 1 + i
            End If
        Next
        Do '求出入基变量
            ' A column is a candidate only if no row lists it in xs. When every nonbasic entry of
            ' row 0 is nonnegative, the loop runs past j and the current phase is done.
            For ism = 0 To j
                ism1 = 0
                For t = 0 To m
                    If xs(t) = ism Then
                        ism1 = -1
                        Exit For
                    End If
                Next
                If ism1 = 0 Then
                    If b(0, ism) < 0 Then Exit For
                End If
            Next
            If Not w Is Nothing And (ism > j Or Array.FindIndex(xs, Function(x) x > n + m + 1) = -1) Then
                ' The first phase ends at its optimum or once no artificial is basic. Artificials
                ' left above 0 mean no x meets the constraints. Otherwise the objective row comes
                ' back, artificial columns out of the basis are cleared so they never enter
                ' again, and row 0 is reduced on the basis.
                If c(0, 0) < -0.000000001 Then DispContant("目标函数无解!") : Exit Sub
                For t = 0 To j
                    b(0, t) = w(t)
                Next
                c(0, 0) = 0
                For t = n + m + 2 To j
                    If Array.IndexOf(xs, t) = -1 Then
                        For i = 1 To m + 1
                            b(i, t) = 0
                        Next
                    End If
                Next
                ' Each basic column's row-0 entry is removed by subtracting its row times that
                ' entry, so row 0 is zero on the basis and c(0,0) carries the current objective
                ' value.
                For t = 0 To m
                    t1 = b(0, xs(t))
                    For xin = 0 To j
                        b(0, xin) = b(0, xin) - b(t + 1, xin) * t1
                    Next
                    c(0, 0) = c(0, 0) - c(t + 1, 0) * t1
                Next
                w = Nothing
                Continue Do
            End If
            ' Basic variables take their row's right-hand side, and all others stay 0 in the fresh
            ' array f; only the first n+1 entries, the original variables, are reported.
            If ism > j Then '求解结束
                For t = 0 To m
                    f(xs(t)) = c(t + 1, 0)
                Next
                f_ = "目标函数:" & f_ & "0"
                For i = 0 To Math1(ms(3)).K1.Length - 1
                    t1 = Math1(ms(3)).K1(0, i)
                    If t1 > 0 Then
                        f_ = f_ & "+" & t1.ToString & "*x(" & i.ToString & ")"
                    ElseIf t1 < 0 Then
                        f_ = f_ & "-" & (-t1).ToString & "*x(" & i.ToString & ")"
                    End If
                Next
                If ismin < 0 Then c(0, 0) = -c(0, 0)
                f_ = f_ & "=" & c(0, 0).ToString
                ' The loop below reuses j as its column index, which has no effect on the table
                ' because the routine exits after the report.
                f_ = "" & vbNewLine & f_ & vbNewLine & "目标约束如下:" & vbNewLine
                For i = 0 To m
                    f_ = f_ & "0"
                    For j = 0 To n
                        t1 = Math1(ms(0)).K1(i, j)
                        If t1 > 0 Then
                            f_ = f_ & "+" & t1.ToString & "*x(" & j.ToString & ")"
                        ElseIf t1 < 0 Then
                            f_ = f_ & "-" & (-t1).ToString & "*x(" & j.ToString & ")"
                        End If
                    Next
                    ' The relation symbol comes from the sign of the Type_ entry, and is shown as
                    ' ≤ when there is no Type_.
                    If ms(2) = -1 Then
                        f_ = f_ & "≤"
                    ElseIf Math1(ms(2)).K1(i, 0) < 0 Then
                        f_ = f_ & "≤"
                    ElseIf Math1(ms(2)).K1(i, 0) = 0 Then
                        f_ = f_ & "="
                    Else
                        f_ = f_ & "≥"
                    End If
                    f_ = f_ & Math1(ms(1)).K1(i, 0).ToString & vbNewLine
                Next
                f_ = f_ & "求得x系数如下:" & vbNewLine
                '求解
                ReDim qishu(0, n)
                For i = 0 To n
                    qishu(0, i) = f(i)
                    f_ = f_ & "x(" & i.ToString & ")=" & qishu(0, i).ToString & vbNewLine
                Next
                DispContant(f_)
                m = MathIndex(name_)
                Math1(m).m = 1
                Math1(m).SetK(qishu)
                显示矩阵(qishu, 1, m)
                Exit Sub
            End If
            '求出改善最快的基变量
            t1 = b(0, ism)
            For t = ism + 1 To j
                k = 0
                For i = 0 To m
                    If t = xs(i) Then
                        k = -1
                        Exit For
                    End If
                Next
                If k > -1 Then
                    If b(0, t) < t1 Then
                        t1 = b(0, t)
                        ism = t
                    End If
                End If
            Next
            '求出入基变量
            k = 0
            ' The ratio test takes only rows with a positive entry in the entering column and a
            ' nonnegative ratio. If no row qualifies, the objective is reported unbounded.
            For i = 1 To m + 1
                If b(i, ism) > 0 Then
                    t1 = c(i, 0) / b(i, ism)
                    If t1 >= 0 Then
                        k = -1
                        Exit For
                    End If
                End If
            Next
            If k = 0 Then
                DispContant("目标函数无界")
                Exit Sub
            End If
            ' i still holds the row where the search above stopped, because Exit For leaves the
            ' loop variable there. A later row replaces it only if its nonnegative ratio c/b is
            ' smaller.
            For t = i + 1 To m + 1
                If b(t, ism) > 0 Then
                    t2 = c(t, 0) / b(t, ism)
                    If t2 >= 0 And t2 < t1 Then
                        t1 = t2
                        i = t
                    End If
                End If
            Next
            ' The leaving row's basis entry becomes the entering column, and the rows are then
            ' re-pivoted below.
            xs(i - 1) = ism
            '做坐标变换
            For t = 0 To m
                ism = xs(t)
                ism1 = t + 1
                t1 = b(ism1, ism)
                If t1 = 0 Then DispContant("目标函数无解!") : Exit Sub
                For xin = 0 To j
                    b(ism1, xin) = b(ism1, xin) / t1
                Next
                c(ism1, 0) = c(ism1, 0) / t1
                For xin = 0 To ism1 - 1
                    If b(xin, ism) = 0 Then Continue For
                    t1 = b(xin, ism)
                    For yi = 0 To j
                        b(xin, yi) = b(xin, yi) - b(ism1, yi) * t1
                    Next
                    c(xin, 0) = c(xin, 0) - c(ism1, 0) * t1
                Next
                For xin = ism1 + 1 To m + 1
                    If b(xin, ism) = 0 Then Continue For
                    t1 = b(xin, ism)
                    For yi = 0 To j
                        b(xin, yi) = b(xin, yi) - b(ism1, yi) * t1
                    Next
                    c(xin, 0) = c(xin, 0) - c(ism1, 0) * t1
                Next
            Next
        Loop
    End Sub
End Class
