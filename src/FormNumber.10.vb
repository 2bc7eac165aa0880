' Runs a matrix or numeric command typed as name(args) or var=name(args), taking only the last
' line of the text and lower-casing it first. Arguments are split at commas, and each is matched
' against the matrix variables in Math1 (GetK reads one, SetK and .m write one) or read as a
' number. The argument count and kinds pick a branch, which leaves its result in m2 with its row
' count in L21, writes fixed-name variables and exits, or shows a message through DispContant and
' exits. When nothing matches, L11 is set to -10 and the text goes on to the expression-based
' commands or 命令2补充; nested calls go to 执行命令3 and user-defined functions are tried before any
' built-in name.
Partial Public Class FormNumber
    Inherits Form

    ''' <summary>
    ''' The key event is used here only to suppress the key press after plotting, and is passed on
    ''' to 执行命令3 and 命令2补充. A command ends in one of three ways: an early exit after a message or a
    ''' direct display, outputs stored under fixed names such as l and u, or the final display that
    ''' stores m2 under varName or ans.
    ''' </summary>
    Friend Sub 执行命令2(ByVal st As String, ByRef e As KeyEventArgs)
        ' Lower-casing is what lets the lower-case literal command names below match however the
        ' user typed them; argument text is lowered too, so variable lookups see lower-case names.
        st = StrConvSK(st).ToLower
        ' L1, L2 and L3 are reused as positions, counts and Math1 indexes. L21 ends up as the row
        ' count of the result for the final display, and L11 serves as a loop index, a parse flag
        ' and the -10 no-match marker.
        Dim L1, L2 As Integer
        Dim L11, L21 As Integer
        L1 = 0
        L11 = 0
        L2 = 0
        L21 = 0
        Dim varName As String = "" '结果需要赋值的矩阵或变量名称。
        Dim Symbol1 As String = ""    '第一个符号
        ' m1, m2 and mm2 start as 1×1 arrays, so scalar results and single numbers can be written
        ' to element (0,0) without a ReDim; routines that produce larger results replace or resize
        ' them.
        Dim m1(,) As Double = New Double(0, 0) {}
        Dim m2(0, 0) As Double, mm2(0, 0) As Double
        ' Holds the comma-separated argument texts; the spd branch later reuses its first entry as
        ' a message buffer.
        Dim mm1() As String = Nothing
        ' Only the last line is parsed: InStrRev returns the position of the final line feed, or 0
        ' when there is none, and Mid keeps everything after it.
        L1 = InStrRev(st, vbLf, , CompareMethod.Binary)
        st = Mid(st, L1 + 1, st.Length - L1)
        ' Symbol1 becomes the text before the first "(" and st the text between it and the final
        ' character, which is dropped as the closing parenthesis. Example: for "x=det(a)", L1 = 6,
        ' Symbol1 = "x=det" and Mid(st, 7, 1) = "a". Text with no "(" is not a call and is
        ' ignored.
        L1 = InStr(st, "(", CompareMethod.Binary)
        If L1 = 0 Then Exit Sub
        Symbol1 = Mid(st, 1, L1 - 1).Trim
        st = Mid(st, L1 + 1, st.Length - L1 - 1).Trim
        ' A "(" still inside the arguments means one argument is itself a call, so the reassembled
        ' text goes to 执行命令3 instead of the flat comma split below.
        If st.IndexOf("(") > -1 Then
            执行命令3(Symbol1 & "(" & st & ")", e) '命令中有嵌套命令的
            Exit Sub
        End If

        L1 = InStrRev(Symbol1, vbLf, , CompareMethod.Binary)
        Symbol1 = Mid(Symbol1, L1 + 1, Symbol1.Length - L1).Trim
        ' IndexOf is zero-based, so L1 > 0 needs at least one character before "="; a leading "="
        ' leaves the whole text as the command name. For "x=det", L1 = 1, varName = "x" and Mid
        ' from position 3 gives "det". A trailing "=" with no command exits, and a name
        ' NameIsApply rejects ends the command without a message.
        L1 = Symbol1.IndexOf("=")
        If L1 > 0 Then
            varName = Mid(Symbol1, 1, L1).Trim
            If L1 = Symbol1.Length - 1 Then Exit Sub
            Symbol1 = Mid(Symbol1, L1 + 2, Symbol1.Length - L1 - 1).Trim
            If NameIsApply(varName) = False Then Exit Sub
        End If
        ' st keeps this space-free form and is reused as raw argument text by the expression-based
        ' commands in the fallback at the end.
        st = st.Replace(" ", "") '先去除所有的空格
        Dim st1 As String = st
        Dim d1 As Double
        ' One entry per comma-separated argument; the count in L1 picks the one-, two- or
        ' three-argument branch. Empty parentheses still give one empty entry, which matches no
        ' variable and fails the number conversion.
        mm1 = st1.Split(New Char() {CChar(",")})
        L1 = mm1.Length
        ' User functions are tried before every built-in name, so a definition that reuses a
        ' built-in name takes over; a True return means the command was handled, and the result
        ' target defaults to ans.
        If RunDefineFunctions(If(varName = "", "ans", varName), Symbol1, mm1) Then Exit Sub
        If L1 = 1 Then '有一个参数的，可以是数字或变量名
            ' GetMathIndex gives the position of a matrix variable in Math1, or -1, which sends a
            ' numeric or unknown argument to the Else branch below.
            L2 = GetMathIndex(mm1(0))
            If L2 > -1 Then
                '第一个参数是变量名
                Math1(L2).GetK(m1)
                ' Math1(...).m is the row count, so this division gives the column count, e.g. 12
                ' elements over 3 rows gives 4. Branches compare it with m to require a square
                ' matrix, and most then overwrite L21 with the row count of their own result.
                L21 = m1.Length \ Math1(L2).m
                If Symbol1 = "det" Then '求行列式
                    If L21 <> Math1(L2).m Then
                        DispContant("只有方阵才能求行列式。")
                        Exit Sub
                    End If
                    ' Scalar results go into m2(0,0) with L21 = 1, which the final display reads
                    ' as a one-row result.
                    m2(0, 0) = Run_Function.Math_Matrix_Det(m1, L21)
                    L21 = 1
                ElseIf Symbol1 = "pgarea" Then '求多边形面积
                    ' The polygon data must be a matrix with exactly two rows.
                    If Math1(L2).m <> 2 Then
                        DispContant("PgArea函数接收的参数必须是行数为2的矩阵。")
                        Exit Sub
                    End If
                    m2(0, 0) = Run_Function.POlyArea(m1)
                    L21 = 1
                ElseIf Symbol1 = "std" Then
                    m2(0, 0) = STD(m1, Math1(L2).m + 0)
                    L21 = 1
                ElseIf Symbol1 = "adj" Then
                    ' Rejects a single-column, single-row or non-square shape, so only square
                    ' matrices of order 2 or more reach Math_Matrix_Adj.
                    If L21 = 1 Or Math1(L2).m = 1 Or Not L21 = Math1(L2).m Then
                        DispContant("只有阶数不小于2的方阵才有伴随矩阵。")
                        Exit Sub
                    End If
                    If Run_Function.Math_Matrix_Adj(m1, CShort(L21), m2) = False Then
                        DispContant("运算出错,请检查矩阵是否有误。")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "cond" Then
                    m2(0, 0) = Run_Function.Math_Matrix_Cond(m1, Math1(L2).m)
                    ' A condition number of exactly 0 is taken as the routine's failure signal;
                    ' cond2 below uses the same test.
                    If m2(0, 0) = 0 Then
                        DispContant("函数执行出错.")
                        Exit Sub
                    End If
                    L21 = 1
                ElseIf Symbol1 = "cond2" Then
                    m2(0, 0) = Run_Function.Math_Matrix_Spectral_norm_Cond(m1, Math1(L2).m)
                    If m2(0, 0) = 0 Then
                        DispContant("函数执行出错.")
                        Exit Sub
                    End If
                    L21 = 1
                ElseIf Symbol1 = "colsum" Then
                    L21 = Math1(L2).m
                    ColSum(m1, L21, m2)

                ElseIf Symbol1 = "colmul" Then
                    ' ColMul takes the column count and returns a new array, which is shown as a
                    ' single row.
                    m2 = ColMul(m1, L21)
                    L21 = 1
                ElseIf Symbol1 = "det2" Then
                    If L21 <> Math1(L2).m Then
                        DispContant("只有方阵才能求行列式。")
                        Exit Sub
                    End If
                    m2(0, 0) = Run_Function.Math_Matrix_Det2(m1, L21)
                    L21 = 1
                ElseIf Symbol1 = "det4" Then
                    If L21 <> Math1(L2).m Then
                        DispContant("只有方阵才能求行列式。")
                        Exit Sub
                    End If
                    m2(0, 0) = Run_Function.Math_Matrix_Det4(m1, CShort(L21))
                    L21 = 1
                ElseIf Symbol1 = "diag" Then
                    ' The 1, 1 fill the two positions that the three-argument diag takes from the
                    ' user; Diag's return is the row count of the result.
                    L21 = Diag(m1, Math1(L2).m, 1, 1, m2)
                ElseIf Symbol1 = "expm" Then
                    L21 = Math1(L2).m
                    ' An n×n matrix has n·n elements, so comparing the element count with rows
                    ' squared catches non-square input: 3 rows and 9 elements pass, 3 rows and 6
                    ' elements fail.
                    If L21 * L21 <> m1.Length Then
                        DispContant("只有方阵才能求其指数.")
                        Exit Sub
                    End If
                    Run_Function.Expm(m1, L21, m2)
                ElseIf Symbol1 = "lngamma" Then
                    L21 = Math1(L2).m
                    gammaln(m1, m2, L21)
                ElseIf Symbol1 = "zeros" Then
                    ' With a matrix argument this copies the variable into m2 and replaces each
                    ' negative entry with 0, leaving the others as they are; m2.Length \ L21 - 1
                    ' is the last column index. Example: [-1 2; 3 -4] becomes [0 2; 3 0].
                    L21 = Math1(L2).m
                    Math1(L2).GetK(m2)
                    For L1 = 0 To L21 - 1
                        For L11 = 0 To m2.Length \ L21 - 1
                            If m2(L1, L11) < 0 Then m2(L1, L11) = 0
                        Next
                    Next
                ElseIf Symbol1 = "eulersum" Then
                    m2(0, 0) = EulerSum(m1, Math1(L2).m)
                    L21 = 1
                ElseIf Symbol1 = "eulersum2" Then
                    m2(0, 0) = EulerSum2(m1, Math1(L2).m)
                    L21 = 1
                ElseIf Symbol1 = "fzis" Then
                    ' FuzzyMatrix shows its own output here, so the command exits without storing
                    ' anything; the last argument is the number that selects its operation, and
                    ' each fuzzy command passes a different one.
                    FuzzyMatrix(m1, Math1(L2).m, Nothing, 0, Nothing, 1)
                    Exit Sub
                ElseIf Symbol1 = "fzresid" Then
                    L21 = Math1(L2).m
                    ' A False return from FuzzyMatrix ends the command without a message from this
                    ' method.
                    If Not FuzzyMatrix(m1, L21, Nothing, 0, m2, 0) Then Exit Sub
                ElseIf Symbol1 = "fzpro" Then
                    '模糊矩阵的乘法
                    FuzzyMatrix(m1, Math1(L2).m, Nothing, 0, m2, -1)
                    Exit Sub
                ElseIf Symbol1 = "hamilton" Then
                    ' Hamiltonian returns 0 on success; any other value produces the 2n×2n
                    ' symmetric-matrix message. L21 is only reset to the input's row count after
                    ' success.
                    If Hamiltonian(m1, L21, m2) <> 0 Then
                        DispContant("执行Hamilton变换的矩阵必须是2n*2n的对称阵")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "hess" Then
                    ' L21 is still the column count here, so the test compares columns squared
                    ' with the element count.
                    If L21 * L21 <> m1.Length Then
                        DispContant("本函数只支持方阵的Hessenberg变换。")
                        Exit Sub
                    End If
                    Run_Function.Math_Matrix_Hessenberg(m1, L21, m2)
                ElseIf Symbol1 = "get" Then
                    ' The 0, 0 fill the two positions that the three-argument get takes from the
                    ' user; GetMatrix's return becomes the row count.
                    L21 = GetMatrix(m1, Math1(L2).m, 0, 0, m2)
                ElseIf Symbol1 = "hankel" Then
                    ' The Hankel result has as many rows as the input has elements.
                    L21 = m1.Length
                    Hankel(m1, Math1(L2).m, m2)
                ElseIf Symbol1 = "rank" Then
                    m2(0, 0) = Run_Function.Math_Matrix_Rank(m1, -1)
                    L21 = 1
                ElseIf Symbol1 = "int" Then
                    Int1(m1, Math1(L2).m, m2)
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "int2" Then
                    Int2(m1, Math1(L2).m, m2)
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "llt" Then
                    ' The False argument is passed through unchanged; a failed factorisation is
                    ' reported as a matrix that is not positive definite.
                    L21 = Math1(L2).m
                    If m1.Length <> L21 * L21 Then
                        DispContant("只有方阵才能进行乔累斯基分解.")
                        Exit Sub
                    End If
                    If Not Run_Function.Math_Matrix_LLt(m1, m2, False) Then
                        DispContant("乔累斯基分解失败,因为本矩阵不正定.")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "lup" Or Symbol1 = "lup2" Then
                    L21 = Math1(L2).m
                    If L21 * L21 <> m1.Length Then
                        DispContant("只有方阵才能进行列主元三角分解分解.")
                        Exit Sub
                    End If
                    ' VB array declarations take upper bounds, so the order is lowered by one to
                    ' size the n×n P, L and U arrays, and that upper bound is also what
                    ' Math_Matrix_LUP receives. Example: a 3×3 input gives L21 = 2 and arrays
                    ' indexed 0 to 2; the order is raised back before the outputs are stored.
                    L21 -= 1
                    Dim pp(L21, L21), l(L21, L21), u(L21, L21) As Double
                    ' lup and lup2 differ only in the Boolean passed to the same routine.
                    If Symbol1 = "lup" Then
                        If Not Run_Function.Math_Matrix_LUP(m1, pp, u, l, L21, False) Then
                            DispContant("执行命令的时候出错,请确认你的矩阵非奇异.")
                            Exit Sub
                        End If
                    Else
                        If Not Run_Function.Math_Matrix_LUP(m1, pp, u, l, L21, True) Then
                            DispContant("执行命令的时候出错,请确认你的矩阵非奇异.")
                            Exit Sub
                        End If
                    End If
                    L21 += 1
                    ' The factors are written through SetK to the variables MathIndex gives for
                    ' the names p, l and u and displayed one by one; the command then exits, so
                    ' any assignment target typed before it is not used.
                    L1 = MathIndex("p")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(pp)
                    显示矩阵(pp, L21, L1)
                    L1 = MathIndex("l")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(l)
                    显示矩阵(l, L21, L1)
                    L1 = MathIndex("u")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(u)
                    显示矩阵(u, L21, L1)
                    Exit Sub
                ElseIf Symbol1 = "lupq" Or Symbol1 = "lupq2" Then
                    '执行全选主元三角分解.
                    L21 = Math1(L2).m
                    If L21 * L21 <> m1.Length Then
                        DispContant("只有方阵才能进行全选主元三角分解分解.")
                        Exit Sub
                    End If
                    ' Same upper-bound sizing as lup, with a fourth array for the column
                    ' permutation q; lupq and lupq2 again differ only in the final Boolean.
                    L21 -= 1
                    Dim l(L21, L21), p(L21, L21), q(L21, L21), u(L21, L21) As Double
                    If Symbol1 = "lupq" Then
                        If Not Run_Function.Math_Matrix_LUPQ(m1, p, q, u, l, L21, False) Then
                            DispContant("执行命令的时候出错,请确认你的矩阵非奇异.")
                            Exit Sub
                        End If
                    Else
                        If Not Run_Function.Math_Matrix_LUPQ(m1, p, q, u, l, L21, True) Then
                            DispContant("执行命令的时候出错,请确认你的矩阵非奇异.")
                            Exit Sub
                        End If
                    End If
                    L21 += 1
                    ' The four outputs go to the fixed names p, q, l and u, each shown after being
                    ' stored, and the command exits without using varName.
                    L1 = MathIndex("p")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(p)
                    显示矩阵(p, L21, L1)
                    L1 = MathIndex("q")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(q)
                    显示矩阵(q, L21, L1)
                    L1 = MathIndex("l")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(l)
                    显示矩阵(l, L21, L1)
                    L1 = MathIndex("u")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(u)
                    显示矩阵(u, L21, L1)
                    Exit Sub
                ElseIf Symbol1 = "max" Then
                    ' The 1 sits in the position the two-argument max fills from the user's
                    ' number, which that form checks to lie between 1 and the element count.
                    m2(0, 0) = Max_Min(m1, Math1(L2).m, 1, True)
                    L21 = 1
                ElseIf Symbol1 = "maxpeakvalue" Then
                    L21 = Math1(L2).m
                    ' The routine returns a new array, which is shown as a single row.
                    m2 = Run_Function.Math_Matrix_PeakValue(m1, L21, True)
                    L21 = 1
                ElseIf Symbol1 = "minpeakvalue" Then
                    L21 = Math1(L2).m
                    m2 = Run_Function.Math_Matrix_PeakValue(m1, L21, False)
                    L21 = 1
                ElseIf Symbol1 = "mechi2" Then
                    ' The second invariant is defined only for a 3×3 matrix, so both the row count
                    ' and the element count are checked.
                    If Math1(L2).m <> 3 Or Not m1.Length = 9 Then
                        DispContant("MechI2求解的是力学里关于应力(应变)矩阵的第二不变量,所以矩阵必须是3×3的矩阵.")
                        Exit Sub
                    End If
                    ' The expression is the sum of the three principal 2×2 minors: a00·a11 −
                    ' a01·a10 + a00·a22 − a02·a20 + a11·a22 − a12·a21. For the 3×3 identity it
                    ' gives 1 + 1 + 1 = 3.
                    m2(0, 0) = m1(0, 0) * (m1(2, 2) + m1(1, 1)) - m1(0, 2) * m1(2, 0) - m1(0, 1) * m1(1, 0) - m1(2, 1) * m1(1, 2) + m1(2, 2) * m1(1, 1)
                    L21 = 1
                ElseIf Symbol1 = "mulsum" Then
                    ' Passes the full element count; the two-argument mulsum passes the user's
                    ' number in this position instead.
                    m2(0, 0) = Run_Function.Math_MulSum(m1, Math1(L2).m, m1.Length)
                    L21 = 1
                ElseIf Symbol1 = "min" Then
                    m2(0, 0) = Max_Min(m1, Math1(L2).m, 1, False)
                    L21 = 1
                ElseIf Symbol1 = "null" Then
                    L21 = Math1(L2).m
                    ' ReDim creates a fresh L21×1 array filled with zeros, so the solver gets a
                    ' zero right-hand side. The solution has one row per column of the input: for
                    ' a 3×4 matrix, 12 / 3 = 4 rows.
                    ReDim mm2(L21 - 1, 0)
                    If Not Run_Function.Math_Matrix_Sove2(m1, mm2, L21, L21, m2) Then
                        DispContant("求解零空间失败")
                        Exit Sub
                    End If
                    L21 = CInt(m1.Length / L21)
                ElseIf Symbol1 = "orth" Then
                    ' Math_Matrix_Orth returns the row count of the basis it builds; a value below
                    ' 1 means failure.
                    L21 = Run_Function.Math_Matrix_Orth(m1, Math1(L2).m, m2)
                    If L21 < 1 Then
                        DispContant("求正交基失败.")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "quadratic" Then
                    L21 = Math1(L2).m
                    If Quadratic(m1, L21, m2) = False Then Exit Sub
                ElseIf Symbol1 = "datadup" Then
                    ' The result always has two rows here.
                    RemoveDuplication(m1, Math1(L2).m, m2)
                    L21 = 2
                ElseIf Symbol1 = "sqrtm" Then
                    L21 = Math1(L2).m
                    If L21 ^ 2 <> m1.Length Then
                        DispContant("开方矩阵必须是方阵!")
                        Exit Sub
                    End If
                    ' A return of -1 is the routine's signal that no square root exists.
                    If Run_Function.Math_Matrix_Sqrt(m1, L21, m2) = -1 Then
                        DispContant("此方阵不存在平方根!")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "sudoku" Then
                    ' Return codes 0 to 3 each have their own message, and any value below 4 ends
                    ' the command; on success the solved grid is shown with 9 rows.
                    L21 = Run_Function.Sudoku9(m1, Math1(L2).m, m2)
                    If L21 = 0 Then
                        DispContant("9宫格数独求解必须是9*9的方阵.")
                    ElseIf L21 = 1 Then
                        DispContant("数据里有非0-9范围内的数据.")
                    ElseIf L21 = 2 Then
                        DispContant("不合格的9宫格数独格式.")
                    ElseIf L21 = 3 Then
                        DispContant("程序执行出错.")
                    End If
                    If L21 < 4 Then Exit Sub
                    L21 = 9 '共9个数字
                ElseIf Symbol1 = "sum" Then '求向量或矩阵的所有元素之和
                    Dim Open1 As Boolean
                    ' The third argument 1 is the power passed to sun, which the two-argument sum
                    ' takes from the user; sun leaves Open1 False when it cannot proceed, reported
                    ' as negative entries under an even root.
                    m2(0, 0) = sun(m1, Math1(L2).m, 1, Open1)
                    If Open1 = False Then
                        DispContant("矩阵元素有负数，不能进行开偶数次方。")
                        Exit Sub
                    End If
                    L21 = 1
                ElseIf Symbol1 = "svd" Then
                    ' SVD shows its own output, so nothing is stored under varName or ans.
                    SVD(m1, Math1(L2).m)
                    Exit Sub
                ElseIf Symbol1 = "svd2" Then
                    ' Math_Matrix_Svd returns -1 for failure, 0 when there are no singular values,
                    ' and otherwise the row count of its result.
                    L21 = Run_Function.Math_Matrix_Svd(m1, Math1(L2).m, m2)
                    If L21 = -1 Then
                        DispContant("求奇异值失败。")
                        Exit Sub
                    ElseIf L21 = 0 Then
                        DispContant("此矩阵不存在奇异值。")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "eig" Then
                    ' L21 is still the column count from above, passed as a Short; the routine's
                    ' False return is reported as a non-square matrix.
                    If Run_Function.Math_Matrix_EigenValue(m1, CShort(L21), 400, 7, m2, False) = False Then
                        DispContant("目前此函数只支持求方阵的特征值。")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "eigs" Then
                    ' Nothing is passed for the second output, which only eigs2 collects.
                    If Run_Function.Math_Matrix_EigSym(m1, L21, 7, m2, Nothing) = False Then
                        DispContant("此函数只支持求对称矩阵的特征值。")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "eigs2" Then
                    ' Two outputs come back: mm2 is stored in the variable named eigvalue and
                    ' shown at once, while m2 goes on to the final display under varName or ans.
                    If Run_Function.Math_Matrix_EigSym(m1, L21, 7, mm2, m2) = False Then
                        DispContant("此函数只支持求对称矩阵的特征值。")
                        Exit Sub
                    End If
                    L1 = MathIndex("eigvalue")
                    Math1(L1).m = CShort(L21) : Math1(L1).SetK(mm2)
                    显示矩阵(mm2, L21, L1)
                ElseIf Symbol1 = "eye" Then
                    L21 = Math1(L2).m
                    Eye2(m1, m2, L21)
                ElseIf Symbol1 = "jordan" Then
                    ' Jordan returns 0 for a failure reported directly in RichTextBox_math1, a
                    ' negative value for an exit without a message, and a positive value on
                    ' success, after which L21 becomes the input's row count.
                    L21 = Jordan(m1, Math1(L2).m, m2)
                    If L21 < 1 Then
                        If L21 = 0 Then
                            RichTextBox_math1.Text = "矩阵约当标准化出错,请仔细检查矩阵是否有误!"
                        End If
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "pinv" Then
                    ' The pseudo-inverse routines return the row count of their result; pinv2 also
                    ' receives 0 where the two-argument form passes the user's number.
                    L21 = Run_Function.Math_Matrix_Pinv(m1, m2)
                ElseIf Symbol1 = "pinv2" Then
                    L21 = Run_Function.Math_Matrix_Pinv2(m1, 0, Math1(L2).m, m2)
                ElseIf Symbol1 = "size" Then
                    ' ReDim gives a 1×2 result holding rows then columns; for a 3×4 matrix, m2 =
                    ' [3, 4] with L21 = 1.
                    ReDim m2(0, 1)
                    m2(0, 0) = Math1(L2).m
                    m2(0, 1) = L21
                    L21 = 1
                ElseIf Symbol1 = "rpd" Then
                    '右极分解
                    L21 = Math1(L2).m
                    If L21 * L21 <> m1.Length Then
                        DispContant("只有可逆的方阵才能进行右极分解")
                        Exit Sub
                    End If
                    ' On success mm2 is stored under r and m2 under u; L2 is reused for the second
                    ' target because the argument's index is no longer needed.
                    If Run_Function.Math_Matrix_RU(m1, L21, mm2, m2) = False Then
                        DispContant("右极分解失败")
                        Exit Sub
                    End If
                    L1 = MathIndex("r")
                    L2 = MathIndex("u")
                    Math1(L1).m = CShort(L21) : Math1(L2).m = CShort(L21)
                    Math1(L1).SetK(mm2) : Math1(L2).SetK(m2)
                    显示矩阵(mm2, L21, L1)
                    显示矩阵(m2, L21, L2)
                    Exit Sub
                ElseIf Symbol1 = "lpd" Then
                    '左极分解法
                    L21 = Math1(L2).m
                    If L21 * L21 <> m1.Length Then
                        DispContant("只有可逆的方阵才能进行左极分解")
                        Exit Sub
                    End If
                    ' Same pattern as rpd, with mm2 stored under v and m2 under r.
                    If Run_Function.Math_Matrix_VR(m1, L21, mm2, m2) = False Then
                        DispContant("左极分解失败")
                        Exit Sub
                    End If
                    L1 = MathIndex("v")
                    L2 = MathIndex("r")
                    Math1(L1).m = CShort(L21) : Math1(L2).m = CShort(L21)
                    Math1(L1).SetK(mm2) : Math1(L2).SetK(m2)
                    显示矩阵(mm2, L21, L1)
                    显示矩阵(m2, L21, L2)
                    Exit Sub
                ElseIf Symbol1 = "gs" Then
                    ' Math_Matrix_SG's return is used as the row count of s, and g's row count is
                    ' g's element count divided by it, e.g. 12 elements over 3 gives 4. Both go to
                    ' the fixed names g and s, and the command exits.
                    L21 = Run_Function.Math_Matrix_SG(m1, mm2, m2)
                    L1 = MathIndex("g")
                    L2 = MathIndex("s")
                    Math1(L1).m = CShort(mm2.Length / L21)
                    Math1(L1).SetK(mm2)
                    Math1(L2).m = CShort(L21)
                    Math1(L2).SetK(m2)
                    显示矩阵(mm2, Math1(L1).m, L1)
                    显示矩阵(m2, L21, L2)
                    Exit Sub
                ElseIf Symbol1 = "inv2" Then '求逆矩阵
                    If L21 <> Math1(L2).m Then
                        DispContant("只有方阵才能求逆。")
                        Exit Sub
                    End If
                    ' m2 is sized n×n before the call, so the routine fills an existing array of
                    ' the right shape.
                    ReDim m2(L21 - 1, L21 - 1)
                    If Run_Function.Math_Matrix_Inv(m1, m2) = False Then
                        DispContant("求逆失败。注意：奇异矩阵不能求逆。")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "inv" Or Symbol1 = "inv4" Then '求逆矩阵
                    If L21 <> Math1(L2).m Then
                        DispContant("只有方阵才能求逆。")
                        Exit Sub
                    End If
                    ' inv passes the order n to Math_Matrix_Inv2 and checks its Boolean, while
                    ' inv4 passes the upper bound n − 1 to Math_MatrixInv.
                    ReDim m2(L21 - 1, L21 - 1)
                    If Symbol1 = "inv" Then
                        If Run_Function.Math_Matrix_Inv2(m1, m2, L21) = False Then
                            DispContant("求逆失败。注意：奇异矩阵不能求逆。")
                            Exit Sub
                        End If
                    Else
                        Run_Function.Math_MatrixInv(m1, m2, L21 - 1)
                    End If

                ElseIf Symbol1 = "polyfactors" Then
                    ' Exits right after the call, so the one-argument polyfactors stores nothing
                    ' under varName or ans.
                    Run_Function.Math_Matrix_PolyFactor2(m1, m1.Length, m2)
                    Exit Sub
                ElseIf Symbol1 = "vander" Then
                    ' At least two elements are required; the result has one row per element of
                    ' the input.
                    If m1.Length < 2 Then
                        DispContant("构建范德蒙(Vandermonde)矩阵时,其矩阵里的元素不能少于2个")
                        Exit Sub
                    End If
                    '构建范德蒙(Vandermonde)矩阵
                    L21 = m1.Length
                    Vandermonde(m1, Math1(L2).m, m2)
                ElseIf Symbol1 = "transpose" Then '矩阵的转置
                    ' L21 is left as the input's column count, which is exactly the row count of
                    ' the transposed result.
                    Run_Function.Math_Matrix_T(m1, L21, m2)
                ElseIf Symbol1 = "spd" Then
                    ' mm1(0) is no longer needed as argument text, so it becomes the message
                    ' buffer: Spd picks the first word, and Math_Matrix_SPD returns 1 for
                    ' symmetric positive definite, 0 for symmetric but not positive definite, and
                    ' any other value for non-symmetric.
                    mm1(0) = "【"
                    If Spd(m1, Math1(L2).m) = True Then
                        mm1(0) &= "正规、"
                    Else
                        mm1(0) &= "非正规、"
                    End If
                    L21 = Run_Function.Math_Matrix_SPD(m1)
                    If L21 = 1 Then
                        mm1(0) &= "对称、正定"
                    ElseIf L21 = 0 Then
                        mm1(0) &= "对称、非正定"
                    Else
                        mm1(0) &= "非对称"
                    End If
                    mm1(0) &= "】矩阵"
                    DispContant(mm1(0))
                    Exit Sub
                ElseIf Symbol1 = "scatter" Then
                    ' Math_Matrix_Scatter returns the row count of its result.
                    L21 = Run_Function.Math_Matrix_Scatter(m1, Math1(L2).m, m2)
                ElseIf Symbol1 = "stm" Then
                    ' L21 is the column count here, checked by the routine itself; False is passed
                    ' through unchanged.
                    If Run_Function.Math_Matrix_SymTridMatrix(m1, CShort(L21), False, m2) = False Then
                        DispContant("本函数只针对称矩阵")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "norm" Then
                    ' With one argument the norm order is 2; the two-argument norm takes the order
                    ' from the user.
                    m2(0, 0) = norm(m1, Math1(L2).m, 2)
                    L21 = 1
                ElseIf Symbol1 = "schmidt" Then
                    If Run_Function.Math_Matrix_Schmidt(m1, m2) = False Then
                        DispContant("运算出错。。请检查是否是方阵。")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "disp" Then
                    ' Copies the variable into m2, so the final display also stores the copy under
                    ' varName or ans; "b=disp(a)" therefore copies a matrix.
                    Math1(L2).GetK(m2)
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "lu" Then '矩阵的LU分解
                    If L21 <> Math1(L2).m Then
                        DispContant("只有方阵才能LU分解。")
                        Exit Sub
                    End If
                    ' On success mm2 is stored under l and m2 under u, both with the input's row
                    ' count, and the command exits without using varName.
                    If Run_Function.Math_Matrix_LU(m1, CShort(L21), mm2, m2) = False Then
                        DispContant("LU分解失败。请检查其行列式是否为0。")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                    L1 = MathIndex("l")
                    L2 = MathIndex("u")
                    Math1(L1).m = CShort(L21)
                    Math1(L1).SetK(mm2)
                    Math1(L2).m = CShort(L21)
                    Math1(L2).SetK(m2)
                    显示矩阵(mm2, L21, L1)
                    显示矩阵(m2, L21, L2)
                    Exit Sub
                ElseIf Symbol1 = "lu2" Then '矩阵的LU分解
                    If L21 <> Math1(L2).m Then
                        DispContant("只有方阵才能LU分解。")
                        Exit Sub
                    End If
                    ' Same flow as lu with Math_Matrix_LU2, which receives the order as an Integer
                    ' rather than a Short.
                    If Run_Function.Math_Matrix_LU2(m1, L21, mm2, m2) = False Then
                        DispContant("LU分解失败。请检查其行列式是否为0。")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                    L1 = MathIndex("l")
                    L2 = MathIndex("u")
                    Math1(L1).m = CShort(L21)
                    Math1(L1).SetK(mm2)
                    Math1(L2).m = CShort(L21)
                    Math1(L2).SetK(m2)
                    显示矩阵(mm2, L21, L1)
                    显示矩阵(m2, L21, L2)
                    Exit Sub
                ElseIf Symbol1 = "qr" Then '矩阵的QR分解
                    ' On success mm2 goes to q and m2 to r, both given the input's row count.
                    If Run_Function.Math_Matrix_QR(m1, mm2, m2) = False Then
                        DispContant("QR分解失败。注意本函数只有正定矩阵才能QR分解。请尝试函数 qr2")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                    L1 = MathIndex("q")
                    L2 = MathIndex("r")
                    Math1(L1).m = CShort(L21)
                    Math1(L1).SetK(mm2)
                    Math1(L2).m = CShort(L21)
                    Math1(L2).SetK(m2)
                    显示矩阵(mm2, L21, L1)
                    显示矩阵(m2, L21, L2)
                    Exit Sub
                ElseIf Symbol1 = "qr2" Then '矩阵的QR分解
                    Dim M3 As Short
                    ' The routine sets L21 to q's row count and M3 to a value that r's element
                    ' count is then divided by to give r's row count.
                    If Run_Function.Math_Matrix_QR22(m1, mm2, m2, L21, M3) = False Then
                        DispContant("QR分解失败。")
                        Exit Sub
                    End If
                    M3 = CShort(m2.Length / M3)
                    L1 = MathIndex("q")
                    L2 = MathIndex("r")
                    Math1(L1).m = CShort(L21)
                    Math1(L1).SetK(mm2)
                    Math1(L2).m = M3
                    Math1(L2).SetK(m2)
                    显示矩阵(mm2, L21, L1)
                    显示矩阵(m2, M3, L2)
                    Exit Sub
                ElseIf Symbol1 = "trace" Then '矩阵的迹
                    ' L21 is the column count here, so a square matrix has L21 squared equal to
                    ' its element count.
                    If L21 * L21 <> m1.Length Then
                        DispContant("只有方阵才能求迹.")
                        Exit Sub
                    End If
                    m2(0, 0) = Run_Function.Math_Matrix_Trace(m1, L21)
                    L21 = 1
                ElseIf Symbol1 = "var" Then
                    ' Nothing and 0 fill the second-matrix and mode positions; the two-argument
                    ' var passes the second matrix and 1.
                    m2(0, 0) = Variance(m1, Math1(L2).m, Nothing, 0)
                    L21 = 1
                Else
                    ' -10 marks that no matrix command matched; the fallback after all the
                    ' argument branches looks for this value.
                    L11 = -10
                End If
            Else
                Try
                    ' CDbl throws when the argument is neither a variable nor a number, and the
                    ' Catch then handles disp(all) or marks the command unmatched. An exception
                    ' from any call inside this Try lands in the same Catch.
                    d1 = CDbl(mm1(0))
                    If Symbol1 = "isprime" Then
                        '是否是质数.只校验一个数.
                        L21 = IsPrimeNumber(CLng(mm1(0)))
                        If L21 = 0 Then
                            DispContant("是素数.")
                        Else
                            DispContant("非素数.因为其有一个质数:" & L21.ToString)
                        End If
                        Exit Sub
                    End If
                    ' L11 now holds the number itself, so an argument of -10 would equal the
                    ' no-match marker; branches that accept such values set L11 back to 0.
                    ' Example: std(-10) gives a result of 0, and L11 = 0 lets it reach the final
                    ' display.
                    L11 = CInt(d1)
                    If Symbol1 = "zeros" Then
                        ' Zeros returns the Math1 index of the matrix it builds, or -1 for a bad
                        ' size; the result is then read back from that variable into m2.
                        L2 = Zeros(L11, L11, varName, -1)
                        If L2 = -1 Then
                            DispContant("构建0矩阵时维数不正确。")
                            Exit Sub
                        End If
                        Math1(L2).GetK(m2)
                        L21 = Math1(L2).m
                    ElseIf Symbol1 = "std" Then
                        ' A single number has a standard deviation of 0.
                        m2(0, 0) = 0
                        L21 = 1
                        L11 = 0
                    ElseIf Symbol1 = "eye" Then '构建单位矩阵
                        L2 = eye(L11, L11, varName, -1)
                        If L2 = -1 Then
                            DispContant("构建单位矩阵时维数不正确。")
                            Exit Sub
                        End If
                        Math1(L2).GetK(m2)
                        L21 = Math1(L2).m
                    ElseIf Symbol1 = "lngamma" Then
                        L21 = 1
                        ' The number goes into the 1×1 m1, so gammaln treats it as a one-element
                        ' matrix with one row.
                        m1(0, 0) = d1
                        gammaln(m1, m2, 1)
                        L11 = 0
                    ElseIf Symbol1 = "hadamard" Then
                        If L11 < 1 Then
                            DispContant("构建Hadamard矩阵时阶数不能小于1")
                            Exit Sub
                        End If
                        ' Hadamard returns 0 when the order has an unsupported form, as the
                        ' message describes.
                        If Hadamard(L11, m2) = 0 Then
                            DispContant("本函数只支持构建的阶数n满足n或n/12或n/20是2的幂级数时的矩阵.")
                            Exit Sub
                        End If
                        L21 = L11
                    ElseIf Symbol1 = "lehmer" Then
                        If L11 < 1 Then
                            DispContant("构建矩阵的阶数不能小于1")
                            Exit Sub
                        End If
                        Lehmer(L11, m2)
                        L21 = L11
                    ElseIf Symbol1 = "ones" Then
                        '构建所有元素为1的n阶方阵.
                        L2 = eyes(L11, L11, varName, -1)
                        If L2 = -1 Then
                            DispContant("构建单位矩阵时维数不正确。")
                            Exit Sub
                        End If
                        Math1(L2).GetK(m2)
                        L21 = Math1(L2).m
                    ElseIf Symbol1 = "rand" Then
                        ' A first argument of 0 is rejected before RandMatrix is called.
                        If CDbl(mm1(0)) = 0 Then
                            DispContant("第一个参数不能设置为0。")
                            Exit Sub
                        End If
                        ' The 4, 4 sit in the two positions the three-argument rand takes from the
                        ' user; L11 is reset because the number could be -10.
                        L21 = RandMatrix(d1, 4, 4, m2) '随机数
                        L11 = 0
                    ElseIf Symbol1 = "hilbert" Then
                        If L11 < 1 Then
                            DispContant("n次Hilbert方阵的n不能小于1")
                            Exit Sub
                        End If
                        Hilbert(L11, m2)
                        L21 = L11
                    ElseIf Symbol1 = "pascal" Then  '帕斯卡矩阵
                        If L11 < 1 Then
                            DispContant("n阶Pascal方阵的n不能小于1")
                            Exit Sub
                        End If
                        L21 = L11
                        Pascal(L11, m2)
                    ElseIf Symbol1 = "magic" Then
                        '构建magic方阵
                        If L11 < 3 Then
                            DispContant("n阶magic方阵的n不能小于3")
                            Exit Sub
                        End If
                        L21 = L11
                        ' The 1 fills the position the two-argument magic takes from the user's
                        ' second number, which that form checks to be at least 1.
                        Magic(L11, 1, m2)
                    ElseIf Symbol1 = "continuefraction" Then
                        ' The 10 sits in the position the two-argument continuefraction takes from
                        ' the user.
                        Run_Function.ContinueFraction(d1, m2, 10)
                        L21 = 1
                        L11 = 0
                    Else
                        L11 = -10
                    End If
                Catch ex As Exception
                    ' A non-numeric argument is accepted only as disp(all), which runs the
                    ' show-all-variables menu handler with no sender or event arguments.
                    If Symbol1 = "disp" Then
                        If mm1(0) = "all" Then
                            显示全部变量ToolStripMenuItem_Click(Nothing, Nothing)
                        Else
                            DispContant("错误的参数")
                        End If
                        Exit Sub
                    Else
                        L11 = -10
                    End If
                End Try
            End If
        ElseIf L1 = 2 Then
            '有二个数
            L2 = GetMathIndex(mm1(0))
            ' L3 is the Math1 index of the second argument, or -1 when it names no matrix
            ' variable.
            Dim L3 As Integer = GetMathIndex(mm1(1))
            ' Both arguments are matrix variables; m1 and mm2 receive copies of them for the
            ' commands below.
            If L2 <> -1 And L3 <> -1 Then
                Math1(L2).GetK(m1)
                Math1(L3).GetK(mm2)
                If Symbol1 = "mul" Then '. / * * / \ 乘法与除法
                    ' Passes the row count of the right matrix so the routine can check it against
                    ' the left matrix's columns; the product has as many rows as the left matrix.
                    If Run_Function.Math_Matrix_Mul(m1, mm2, Math1(L3).m, m2) = False Then
                        DispContant("矩阵相乘时左矩阵的列数必须与右矩阵的行数相同")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "bandwidth" Then
                    L21 = Math1(L2).m
                    ' L21 is set to the first matrix's row count before the call, and that row
                    ' count is kept for the result.
                    If Run_Function.Math_Matrix_BandWidthSolve(m1, mm2, L21, 10, m2) = False Then
                        DispContant("计算出错。请仔细检查矩阵。是否维数一致或者第一个参数的矩阵是否非奇异")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "cauchy" Then
                    '传入的参数是两个向量.
                    L21 = Cauchy(m1, mm2, Math1(L2).m, Math1(L3).m, m2)
                    If L21 = 0 Then
                        DispContant("数据出现除0的情况")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "solveequationcramer" Then
                    '使用cramer方法求解线性方程组
                    If Not Run_Function.Math_Matrix_Cramer(m1, mm2, Math1(L2).m, m2) Then
                        DispContant("计算出错。请仔细检查矩阵。是否是行列式非0的方阵。可以尝试SolveEquationLSM函数")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "solveequationcramer2" Then
                    '使用cramer方法求解线性方程组
                    If Not Run_Function.Math_Matrix_Cramer2(m1, mm2, Math1(L2).m, m2) Then
                        DispContant("计算出错。请仔细检查矩阵。是否是行列式非0的方阵。可以尝试SolveEquationLSM函数")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "solveequationcholesky" Then
                    'Cholesky分解法求解线性方程组
                    L21 = Run_Function.Math_Matrix_Cholesky(m1, mm2, m2)
                    If L21 = -1 Then
                        DispContant("非对称矩阵不能用乔累斯基方法进行运算。可以尝试SolveEquationLSM函数")
                        Exit Sub
                    ElseIf L21 = 0 Then
                        DispContant("矩阵维数不相符")
                        Exit Sub
                    ElseIf L21 = -3 Then
                        DispContant("对称矩阵不正定。不能使用乔累斯基方法进行运算。可以尝试SolveEquationLSM函数")
                        Exit Sub
                    ElseIf L21 = -2 Then
                        DispContant("运算出错。可以尝试SolveEquationLSM函数")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m

                ElseIf Symbol1 = "solveequationcholesky2" Then
                    'Cholesky分解法求解线性方程组
                    L21 = Run_Function.Math_Matrix_Cholesky2(m1, mm2, m2, False)
                    If L21 = -1 Then
                        DispContant("非对称矩阵不能用乔累斯基方法进行运算.可以尝试SolveEquationLSM函数")
                        Exit Sub
                    ElseIf L21 = 0 Then
                        DispContant("矩阵维数不相符")
                        Exit Sub
                    ElseIf L21 = -3 Then
                        DispContant("对称矩阵不正定。不能使用乔累斯基方法进行运算。可以尝试SolveEquationLSM函数")
                        Exit Sub
                    ElseIf L21 = -2 Then
                        DispContant("运算出错。可以尝试SolveEquationLSM函数")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "div" Then
                    '右除法.就是矩阵幂除法
                    L21 = Run_Function.Math_Matrix_Div(m1, mm2, Math1(L2).m, Math1(L3).m, m2, True)
                    If L21 = 0 Then
                        DispContant("2矩阵维数不一致。")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "div2" Then
                    L21 = Run_Function.Math_Matrix_Div(m1, mm2, Math1(L2).m, Math1(L3).m, m2, False)
                    If L21 = 0 Then
                        DispContant("2矩阵维数不一致。")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "fzunion" Then
                    ' Fuzzy union, intersection and product pass both matrices with their row
                    ' counts and differ only in the operation number; a False return exits without
                    ' a message.
                    L21 = Math1(L2).m
                    If Not FuzzyMatrix(m1, L21, mm2, Math1(L3).m, m2, 3) Then Exit Sub
                ElseIf Symbol1 = "fzinter" Then
                    L21 = Math1(L2).m
                    If Not FuzzyMatrix(m1, L21, mm2, Math1(L3).m, m2, 2) Then Exit Sub
                ElseIf Symbol1 = "fzmul" Then
                    L21 = Math1(L2).m
                    If Not FuzzyMatrix(m1, L21, mm2, Math1(L3).m, m2, 4) Then Exit Sub
                ElseIf Symbol1 = "fzsolve" Then
                    If Not FuzzyMatrix(m1, Math1(L2).m, mm2, Math1(L3).m, m2, 6) Then Exit Sub
                    ' The solution has one row per column of the first matrix, the element count
                    ' divided by its row count.
                    L21 = CInt(m1.Length / Math1(L2).m)
                ElseIf Symbol1 = "solveequationgauss2" Then
                    '使用gauss方法求解线性方程组
                    If Not Run_Function.Math_Matrix_Sove2(m1, mm2, Math1(L2).m, Math1(L3).m, m2) Then
                        DispContant("求解失败.请检查矩阵维数是否对应.")
                        Exit Sub
                    End If
                    ' As for fzsolve, the result has one row per column of the coefficient matrix.
                    L21 = CInt(m1.Length / Math1(L2).m)
                ElseIf Symbol1 = "solveequationgauss" Then
                    '使用gauss方法求解线性方程组
                    L21 = Math1(L2).m
                    ' Here the result keeps the coefficient matrix's row count set in L21 before
                    ' the call.
                    If Not Run_Function.Math_Matrix_Gauss(m1, L21, mm2, Math1(L3).m, m2) Then
                        DispContant("求解失败.请检查矩阵维数是否对应，或者矩阵是否非奇异。奇异矩阵建议使用SolveEquationLSM命令求解.")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "isequ" Then
                    ' The final 0 fills the position the three-argument isequ takes from the
                    ' user's number.
                    If Isequ(m1, Math1(L2).m, mm2, Math1(L3).m, 0) Then
                        DispContant("2矩阵相等。")
                    Else
                        DispContant("2矩阵不相等。")
                    End If
                    Exit Sub
                ElseIf Symbol1 = "kron" Then
                    ' Math_Matrix_Kronecker returns the row count of the Kronecker product.
                    L21 = Run_Function.Math_Matrix_Kronecker(m1, mm2, Math1(L2).m, Math1(L3).m, m2)
                ElseIf Symbol1 = "linefit" Then
                    Dim ra As Double = 0
                    Dim k As Double = 0
                    ' The fitted line is stored as text in SymsMath, not as a matrix. The sign is
                    ' added only for k ≥ 0 because a negative k already prints its minus: ra = 2
                    ' and k = 0.5 give "2+0.5*x", while k = -3 gives "2-3*x".
                    If Run_Function.Math_Matrix_LineFit(m1, mm2, Math1(L2).m, ra, k) Then
                        Symbol1 = k.ToString & "*x"
                        If k >= 0 Then
                            Symbol1 = "+" & Symbol1
                        End If
                        If varName = "" Then varName = "ans"
                        L1 = SymIndex(varName)
                        SymsMath(1, L1) = ra.ToString & Symbol1
                        DispSyms(L1)
                    Else
                        DispContant("数据有误。")
                    End If
                    Exit Sub
                ElseIf Symbol1 = "solveequationlevtoeplitz" Then
                    'Levison_Toeplitz方法求解线性方程组
                    L21 = Math1(L2).m
                    ' A single-column matrix has as many elements as rows, so this rejects any
                    ' right-hand side with more than one column.
                    If mm2.Length <> Math1(L3).m Then
                        DispContant("第二个参数必须是只有1列的矩阵变量")
                        Exit Sub
                    End If
                    If Not LevinsonToeplitz(m1, mm2, L21, m2) Then Exit Sub
                    ' The result is shown as one column, with a row for each of its elements.
                    L21 = m2.Length
                ElseIf Symbol1 = "norm" Then
                    ' norm2 writes the difference measure into m2(0,0) and returns False when the
                    ' two matrices differ in size.
                    If norm2(m1, mm2, m2(0, 0)) = False Then
                        DispContant("求2矩阵误差时，维数不一致。")
                        Exit Sub
                    End If
                    L21 = 1
                ElseIf Symbol1 = "peaks" Then
                    ' Both the element count and the row count must match, which together fix the
                    ' same shape.
                    If m1.Length <> mm2.Length Or Math1(L2).m <> Math1(L3).m Then
                        DispContant("2矩阵维数不一致。")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                    m2 = Peaks(m1, mm2, L21)
                ElseIf Symbol1 = "polyadd" Then
                    ' PolyType2 gets both matrices, their row counts, their names and an operation
                    ' number. For polyadd and polysub only a return of 1 continues; for the other
                    ' polynomial commands any non-zero return does, and the return becomes the row
                    ' count.
                    L21 = PolyType2(m1, mm2, Math1(L2).m, Math1(L3).m, Math1(L2).Name, Math1(L3).Name, 6, m2)
                    If L21 = 1 Then
                    Else
                        Exit Sub
                    End If
                ElseIf Symbol1 = "polydiv" Then
                    L21 = PolyType2(m1, mm2, Math1(L2).m, Math1(L3).m, Math1(L2).Name, Math1(L3).Name, 2, m2)
                    If L21 = 0 Then
                        Exit Sub
                    End If
                ElseIf Symbol1 = "polyfactors" Then
                    L21 = PolyType2(m1, mm2, Math1(L2).m, Math1(L3).m, Math1(L2).Name, Math1(L3).Name, 4, m2)
                    If L21 = 0 Then
                        Exit Sub
                    End If
                ElseIf Symbol1 = "polymul" Then
                    L21 = PolyType2(m1, mm2, Math1(L2).m, Math1(L3).m, Math1(L2).Name, Math1(L3).Name, 3, m2)
                    If L21 = 0 Then
                        Exit Sub
                    End If
                ElseIf Symbol1 = "polymod" Then
                    L21 = PolyType2(m1, mm2, Math1(L2).m, Math1(L3).m, Math1(L2).Name, Math1(L3).Name, 1, m2)
                    If L21 = 0 Then
                        Exit Sub
                    End If
                ElseIf Symbol1 = "polysub" Then
                    L21 = PolyType2(m1, mm2, Math1(L2).m, Math1(L3).m, Math1(L2).Name, Math1(L3).Name, 5, m2)
                    If L21 = 1 Then
                    Else
                        Exit Sub
                    End If
                ElseIf Symbol1 = "solveequationlsm" Then
                    '自己编写的带约束条件Cramer方法求最小二乘解
                    L21 = Math1(L2).m
                    ' The least-squares solution has one row per column of the coefficient matrix,
                    ' the element count divided by the row count.
                    If Not Run_Function.Math_Matrix_Cramer22(m1, mm2, L21, m2) Then
                        DispContant("求解失败，请仔细检查矩阵是否有误")
                        Exit Sub
                    End If
                    L21 = CInt(m1.Length / L21)
                ElseIf Symbol1 = "solveequationlsm2" Then
                    'SVD算法求解最小二乘解.
                    If Math1(L2).m <> Math1(L3).m Then
                        DispContant("此两个参数必须是行数一致的矩阵变量.")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                    ' A Nothing result is the routine's failure signal; otherwise the result is
                    ' shown with one row per column of the first matrix.
                    m2 = Run_Function.Math_Matrix_SolveSVD(m1, mm2, L21)
                    If m2 Is Nothing Then
                        DispContant("求解失败，请尝试用SolveEquationLSM或SolveEquationGauss2函数进行求解.")
                        Exit Sub
                    End If
                    ' The solution has a row per column of the first matrix, as for solveequationlsm.
                    L21 = CInt(m1.Length / L21)
                ElseIf Symbol1 = "sub" Then
                    L21 = Math1(L2).m
                    ' SubMatrix returns False for mismatched sizes; the result keeps the first
                    ' matrix's row count.
                    If Not SubMatrix(m1, mm2, m2, CShort(L21)) Then
                        DispContant("维数不一致")
                        Exit Sub
                    End If
                ElseIf Symbol1 = "sptri3" Then
                    '使用追赶法求解线性方程组
                    If mm2.Length <> Math1(L3).m Then
                        DispContant("第二个矩阵参数必须是m*1的矩阵")
                        Exit Sub
                    End If
                    If Not Run_Function.Math_Matrix_Sparse_3DiagSolve(m1, mm2, Math1(L2).m, m2) Then
                        DispContant("求解失败.请仔细检查第一个参数矩阵是否是m*3且第一行第一个参数与最后一行最后一个个参数必须为0,且m必须≥3且2个矩阵的行数必须一致.如果均没有问题,则运算过程遇到除0的问题,请仔细检查此稀疏矩阵的奇异性.")
                        Exit Sub
                    End If
                    L21 = Math1(L2).m
                ElseIf Symbol1 = "var" Then
                    ' Both matrices must have the same shape; the 1 in the last position selects
                    ' the two-matrix form of Variance.
                    If Not m1.Length = mm2.Length Or Not Math1(L2).m = Math1(L3).m Then
                        DispContant("维数不一致")
                        Exit Sub
                    End If
                    m2(0, 0) = Variance(m1, Math1(L2).m, mm2, 1)
                    L21 = 1
                Else
                    L11 = -10 '执行出错。因为没有符合条件的命令
                End If
            Else
                ' Only the first argument is a variable; the second must parse as a number for the
                ' commands below.
                If L2 <> -1 Then
                    Math1(L2).GetK(m1)
                    Try
                        d1 = CDbl(mm1(1))
                    Catch ex As Exception
                        ' Jumps straight into the fallback's last Else, so 命令2补充 gets the command
                        ' without the other fallback checks and without the ans default being
                        ' applied to varName.
                        GoTo Supplement
                    End Try

                    If Symbol1 = "mul" Then '. / * * / \ 乘法与除法
                        L21 = Math1(L2).m
                        Math1(L2).GetK(m2)
                        ' Scales a copy of the variable in place, walking the columns from last to
                        ' first; e.g. a 2×3 matrix times 2 doubles all six entries and keeps L21 =
                        ' 2 rows.
                        L11 = m2.Length \ L21
                        Do While L11 > 0
                            L11 -= 1
                            For L1 = 0 To L21 - 1
                                m2(L1, L11) *= d1
                            Next
                        Loop
                    ElseIf Symbol1 = "deletecol" Then
                        ' DeleteMatrix sets L21 to the row count of what is left; the Boolean
                        ' picks column or row deletion, and a False return exits without a
                        ' message.
                        If Not DeleteMatrix(m1, Math1(L2).m, CInt(d1), True, m2, L21) Then Exit Sub
                    ElseIf Symbol1 = "deleterow" Then
                        If Not DeleteMatrix(m1, Math1(L2).m, CInt(d1), False, m2, L21) Then Exit Sub
                    ElseIf Symbol1 = "fzcut" Then '模糊矩阵λ截集.
                        ' The λ value travels to FuzzyMatrix in element (0,0) of the 1×1 mm2.
                        mm2(0, 0) = d1
                        L21 = Math1(L2).m
                        If Not FuzzyMatrix(m1, L21, mm2, 0, m2, 5) Then Exit Sub
                    ElseIf Symbol1 = "sortcol" Then
                        L21 = Math1(L2).m
                        ' The number is the column or row to sort by, and the Boolean separates
                        ' the plain command from its 2 variant.
                        If Not SortCol(m1, L21, CInt(d1), True, m2) Then
                            DispContant("第二个参数设置有误")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "sortcol2" Then
                        L21 = Math1(L2).m
                        If Not SortCol(m1, L21, CInt(d1), False, m2) Then
                            DispContant("第二个参数设置有误")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "sortrow" Then
                        L21 = Math1(L2).m
                        If Not SortRow(m1, L21, CInt(d1), True, m2) Then
                            DispContant("第二个参数设置有误")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "sortrow2" Then
                        L21 = Math1(L2).m
                        If Not SortRow(m1, L21, CInt(d1), False, m2) Then
                            DispContant("第二个参数设置有误")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "mulsum" Then
                        ' A result of exactly 0 is treated as a bad second argument.
                        m2(0, 0) = Run_Function.Math_MulSum(m1, Math1(L2).m, CInt(d1))
                        If m2(0, 0) = 0 Then
                            DispContant("第二个参数设置有误")
                            Exit Sub
                        End If
                        L21 = 1
                    ElseIf Symbol1 = "bulid" Then '变尺寸
                        ' The same number is passed for both size arguments; the three-argument
                        ' bulid passes two separate numbers.
                        L21 = Bulid(m1, Math1(L2).m, CInt(d1), CInt(d1), m2)
                        If L21 = 0 Then
                            DispContant("使用bulid构建矩阵时,矩阵维数必须大于0")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "eigs" Then
                        L21 = Math1(L2).m
                        ' The user's number is passed, as a Short, in the position where the
                        ' one-argument eigs passes 7.
                        If Run_Function.Math_Matrix_EigSym(m1, L21, CShort(d1), m2, Nothing) = False Then
                            DispContant("本函数只支持方阵求特征值")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "eigs2" Then
                        L21 = Math1(L2).m
                        If Run_Function.Math_Matrix_EigSym(m1, L21, CShort(d1), mm2, m2) = False Then
                            DispContant("此函数只支持求对称矩阵的特征值。")
                            Exit Sub
                        End If
                        L1 = MathIndex("eigvalue")
                        Math1(L1).m = CShort(L21) : Math1(L1).SetK(mm2)
                        显示矩阵(mm2, L21, L1)
                    ElseIf Symbol1 = "eigtor" Then
                        L21 = Math1(L2).m
                        If L21 * L21 <> m1.Length Then
                            DispContant("非方阵不能求特征向量")
                            Exit Sub
                        End If
                        ' The number is the eigenvalue whose eigenvector is wanted; a False return
                        ' means it is not an eigenvalue of the matrix.
                        If Run_Function.Math_Matrix_EigTor(m1, L21, d1, m2) = False Then
                            DispContant("你给的值不是此矩阵的特征值")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "rank" Then
                        ' The user's number is passed as a Short in the position where the
                        ' one-argument rank passes -1.
                        m2(0, 0) = Run_Function.Math_Matrix_Rank(m1, CShort(d1))
                        L21 = 1
                    ElseIf Symbol1 = "disp" Then
                        ' One number gives a square view: the same value is used for both sizes
                        ' and becomes the row count.
                        L21 = CInt(d1)
                        If L21 < 1 Then
                            DispContant("矩阵维数设置错误")
                            Exit Sub
                        End If
                        disp2(m1, Math1(L2).m, CShort(L21), CShort(L21), True, m2)
                    ElseIf Symbol1 = "disp2" Then
                        L21 = CInt(d1)
                        If L21 < 1 Then
                            DispContant("矩阵维数设置错误")
                            Exit Sub
                        End If
                        disp2(m1, Math1(L2).m, CShort(L21), CShort(L21), False, m2)
                    ElseIf Symbol1 = "sum" Then '求向量或矩阵的所有元素之和
                        Dim Open1 As Boolean
                        ' The user's number is the power given to sun, in place of the 1 used by
                        ' the one-argument sum.
                        m2(0, 0) = sun(m1, Math1(L2).m, d1, Open1)
                        If Open1 = False Then
                            DispContant("矩阵元素有负数，不能进行开偶数次方。")
                            Exit Sub
                        End If
                        L21 = 1
                    ElseIf Symbol1 = "pinv2" Then
                        L21 = Run_Function.Math_Matrix_Pinv2(m1, CInt(d1), Math1(L2).m, m2)
                    ElseIf Symbol1 = "pow" Then '幂运算
                        If Not Pow1(m1, Math1(L2).m, CInt(d1), m2) Then
                            DispContant("运算出错。")
                            Exit Sub
                        End If
                        L21 = Math1(L2).m
                    ElseIf Symbol1 = "max" Then
                        L21 = CInt(d1)
                        ' The range number must lie between 1 and the element count before it is
                        ' passed as a Short.
                        If L21 < 1 Or L21 > m1.Length Then
                            DispContant("求最大值设置的数据指定的范围不对。")
                            Exit Sub
                        End If
                        m2(0, 0) = Max_Min(m1, Math1(L2).m, CShort(L21), True)
                        L21 = 1
                    ElseIf Symbol1 = "min" Then
                        L21 = CInt(d1)
                        If L21 < 1 Or L21 > m1.Length Then
                            DispContant("求最小值设置的数据指定的范围不对。")
                            Exit Sub
                        End If
                        m2(0, 0) = Max_Min(m1, Math1(L2).m, CShort(L21), False)
                        L21 = 1
                    ElseIf Symbol1 = "norm" Then
                        ' The norm order must be at least 1.
                        L21 = CInt(d1)
                        If L21 < 1 Then
                            DispContant("矩阵n范数,其n不得小数1。")
                            Exit Sub
                        End If
                        m2(0, 0) = norm(m1, Math1(L2).m, CShort(L21))
                        L21 = 1
                    ElseIf Symbol1 = "zeros" Then '构建0矩阵
                        L21 = Math1(L2).m
                        ' The number and the variable's row count go to Zeros1, and the result
                        ' keeps that row count.
                        Zeros1(m1, CShort(L21), d1, m2)
                    Else
                        L11 = -10
                    End If
                Else
                    Try
                        ' Neither argument is a variable. L11 first records whether the first
                        ' argument converts to an integer (1) or not (0), and is then reused to
                        ' hold the second number.
                        L1 = CInt(mm1(0))
                        L11 = 1
                    Catch ex As Exception
                        L11 = 0
                    End Try
                    If L11 = 1 Then
                        Try
                            ' A second argument that fails to convert, or an exception from any
                            ' call below, lands in the Catch and marks the command unmatched.
                            L11 = CInt(mm1(1))
                            If Symbol1 = "zeros" Then '构建0矩阵
                                ' Builds a rows-by-columns zero matrix from the two numbers and
                                ' reads it back from the variable Zeros returns.
                                L3 = Zeros(L1, L11, varName, -1)
                                If L3 = -1 Then
                                    DispContant("创建0矩阵的数据必须大于0")
                                    Exit Sub
                                End If
                                Math1(L3).GetK(m2)
                                L21 = L1
                            ElseIf Symbol1 = "eye" Then '构建单位矩阵
                                L3 = eye(L1, L11, varName, -1)
                                If L3 = -1 Then
                                    DispContant("创建单位矩阵的数据必须大于0")
                                    Exit Sub
                                End If
                                Math1(L3).GetK(m2)
                                L21 = L1
                            ElseIf Symbol1 = "magic" Then
                                ' The first number is the order, at least 3, and the second the
                                ' smallest entry, at least 1.
                                If L1 < 3 Then
                                    DispContant("n阶幻方的阶数不能小于3")
                                    Exit Sub
                                End If
                                If L11 < 1 Then
                                    DispContant("n阶幻方的最小数字不能小于1")
                                    Exit Sub
                                End If
                                Magic(L1, L11, m2)
                                L21 = L1
                            ElseIf Symbol1 = "ones" Then
                                '构建所有元素为1的n阶方阵.
                                L3 = eyes(L1, L11, varName, -1)
                                If L3 = -1 Then
                                    DispContant("创建单位矩阵的数据必须大于0")
                                    Exit Sub
                                End If
                                Math1(L3).GetK(m2)
                                L21 = L1
                            ElseIf Symbol1 = "peaks" Then
                                ' Both numbers go into the 1×1 arrays so Peaks gets one point; L11
                                ' is reset because the second number could be -10.
                                m1(0, 0) = CDbl(mm1(0))
                                mm2(0, 0) = CDbl(mm1(1))
                                m2 = Peaks(m1, mm2, 1)
                                L21 = 1
                                L11 = 0
                            ElseIf Symbol1 = "rand" Then
                                ' The second number is used for both sizes; a 0 return from
                                ' RandMatrix means the arguments were rejected.
                                L21 = RandMatrix(CDbl(mm1(0)), CShort(CDbl(mm1(1))), CShort(CDbl(mm1(1))), m2)
                                If L21 = 0 Then
                                    DispContant("参数设置有误")
                                    Exit Sub
                                End If
                            ElseIf Symbol1 = "tri" Then '随机数
                                ' The second number is the order, at least 2; the first is passed
                                ' on as a Double, and tri and tri2 differ only in the Boolean.
                                L21 = CInt(mm1(1))
                                If L21 < 2 Then
                                    DispContant("第二个参数(方阵维数)不能小于2")
                                    Exit Sub
                                End If
                                RandTriangular(L21, CDbl(mm1(0)), True, m2)
                            ElseIf Symbol1 = "tri2" Then '随机数
                                L21 = CInt(mm1(1))
                                If L21 < 2 Then
                                    DispContant("第二个参数(方阵维数)不能小于2")
                                    Exit Sub
                                End If
                                RandTriangular(L21, CDbl(mm1(0)), False, m2)
                            ElseIf Symbol1 = "continuefraction" Then
                                ' The second number is the count passed where the one-argument
                                ' form uses 10; L11 is reset for the same -10 reason as above.
                                Run_Function.ContinueFraction(CDbl(mm1(0)), m2, CInt(mm1(1)))
                                L21 = 1
                                L11 = 0
                            Else

                                L11 = -10
                            End If
                        Catch ex As Exception
                            L11 = -10 '无符合条件命令，设置一个超出范围的数据，方便下面进行判断
                        End Try
                    Else
                        Try
                            ' The first argument is not an integer, so only the disp(all, n) form
                            ' is handled; anything else is unmatched.
                            L1 = CInt(mm1(1))
                            L11 = 1
                        Catch ex As Exception
                            L11 = 0
                        End Try
                        If L11 = 1 Then
                            If Symbol1 = "disp" And mm1(0) = "all" Then
                                disp1(L1)
                                Exit Sub
                            End If
                            L11 = -10
                        Else
                            L11 = -10
                        End If
                    End If
                End If

            End If
        ElseIf L1 = 3 Then
            Dim L31(2) As Short '保存3个字符串与矩阵的映射数据.分别表示在变量中的位置.
            ' Names are matched by a plain scan of Math1 instead of GetMathIndex; when a scan
            ' finds nothing, it ends with L1 equal to the count and the slot is set to -1. Only
            ' the first scan loads m1.
            L2 = Math1.Length '变量个数
            L1 = 0
            Do While L1 < L2
                If Math1(L1).Name = mm1(0) Then
                    Math1(L1).GetK(m1)
                    L31(0) = CShort(L1)
                    Exit Do
                End If
                L1 += 1
            Loop
            If L1 = L2 Then L31(0) = -1
            L1 = 0
            Do While L1 < L2
                If Math1(L1).Name = mm1(1) Then
                    L31(1) = CShort(L1)
                    Exit Do
                End If
                L1 += 1
            Loop
            If L1 = L2 Then L31(1) = -1
            L1 = 0
            Do While L1 < L2
                If Math1(L1).Name = mm1(2) Then
                    L31(2) = CShort(L1)
                    Exit Do
                End If
                L1 += 1
            Loop
            If L1 = L2 Then L31(2) = -1
            Dim d11(2) As Double
            ' Four mixes are handled: a variable and two numbers, three numbers, two variables and
            ' a number, and three variables; any other mix is unmatched.
            If L31(0) <> -1 And L31(1) = -1 And L31(2) = -1 Then
                Try
                    ' d11(0) serves as a success flag, set to 1 only when the second argument
                    ' converts, while d11(1) and d11(2) receive the two numbers.
                    d11(1) = CDbl(mm1(1))
                    d11(0) = 1
                Catch ex As Exception
                    d11(0) = 0
                End Try
                If d11(0) = 1 Then
                    Try
                        d11(2) = CDbl(mm1(2))
                    Catch ex As Exception
                        d11(0) = 0
                    End Try
                    If d11(0) = 1 Then
                        If Symbol1 = "disp" Then
                            ' Negative sizes are rejected before the values are converted to
                            ' Short; the first number becomes the row count of the view.
                            If d11(1) < 0 Or d11(2) < 0 Then
                                DispContant("矩阵维数设置出错")
                                Exit Sub
                            End If
                            disp2(m1, Math1(L31(0)).m, CShort(d11(1)), CShort(d11(2)), True, m2)
                            L21 = CInt(d11(1))
                        ElseIf Symbol1 = "disp2" Then
                            If d11(1) < 0 Or d11(2) < 0 Then
                                DispContant("矩阵维数设置出错")
                                Exit Sub
                            End If
                            disp2(m1, Math1(L31(0)).m, CShort(d11(1)), CShort(d11(2)), False, m2)
                            L21 = CInt(d11(1))
                        ElseIf Symbol1 = "diag" Then '构建对角矩阵
                            L21 = Diag(m1, Math1(L31(0)).m, CShort(d11(1)), CShort(d11(2)), m2)
                            If L21 = 0 Then
                                DispContant("设置的维数不正确")
                                Exit Sub
                            End If
                        ElseIf Symbol1 = "eig" Then
                            ' The two numbers replace the 400 and 7 used by the one-argument eig;
                            ' the result has one row per eigenvalue.
                            If Run_Function.Math_Matrix_EigenValue(m1, Math1(L31(0)).m, CShort(d11(1)), CShort(d11(2)), m2, False) = False Then
                                DispContant("计算失败")
                                Exit Sub
                            End If
                            ' One row per eigenvalue, as in eig(A).
                            L21 = Math1(L31(0)).m
                        ElseIf Symbol1 = "bulid" Then '变尺寸
                            L21 = Bulid(m1, Math1(L31(0)).m, CInt(d11(1)), CInt(d11(2)), m2)
                            If L21 = 0 Then
                                DispContant("使用bulid构建矩阵时,其维数不能小于1.")
                                Exit Sub
                            End If
                        ElseIf Symbol1 = "get" Then '提取矩阵
                            ' GetMatrix returns the row count of the extracted part, or 0 when the
                            ' bounds do not fit.
                            L21 = GetMatrix(m1, Math1(L31(0)).m, CShort(d11(1)), CShort(d11(2)), m2)
                            If L21 = 0 Then
                                DispContant("矩阵设置的维数不正确")
                                Exit Sub
                            End If
                        Else
                            L11 = -10
                        End If
                    Else
                        L11 = -10
                    End If
                Else
                    L11 = -10
                End If
            ElseIf L31(0) = -1 And L31(1) = -1 And L31(2) = -1 Then
                Try
                    d11(0) = CDbl(mm1(0))
                    d11(1) = CDbl(mm1(1))
                    d11(2) = CDbl(mm1(2))
                    If Symbol1 = "rand" Then
                        ' A 0 return is reported as a zero first argument when that is the case,
                        ' and otherwise as bad sizes.
                        L21 = RandMatrix(d11(0), CShort(d11(1)), CShort(d11(2)), m2)
                        If L21 = 0 Then
                            If d11(0) = 0 Then
                                DispContant("本函数的第一个参数不能为0")
                                Exit Sub
                            End If
                            DispContant("矩阵设置的维数不正确")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "bandsym" Then
                        L21 = CInt(d11(0))
                        ' The first number is the order and becomes the row count; the other two
                        ' are passed on as an Integer and a Double.
                        If Not BandSymMatrix(L21, CInt(d11(1)), d11(2), m2) Then
                            DispContant("参数设置有误,请查看帮助help。")
                            Exit Sub
                        End If
                    ElseIf Symbol1 = "linspace" Then
                        L1 = CInt(d11(2))
                        If L1 <= 0 Then
                            DispContant("第三个参数将自动转化为整数型，但是转换的结果不能小于0。因为不能进行非正整数等分，请重新设置参数。")
                            Exit Sub
                        End If
                        ' Dividing the span by n − 1 steps gives the increment: linspace(0,1,5)
                        ' gives a step of 0.25 and m2 = [0, 0.25, 0.5, 0.75, 1] as one row. With n
                        ' = 1 the loop does not run, the single entry is the start value, and the
                        ' Double division by zero raises no exception.
                        L1 -= 1
                        d11(1) -= d11(0)
                        d11(1) /= L1
                        ReDim m2(0, L1)
                        m2(0, 0) = d11(0)
                        L2 = 1
                        Do While L2 <= L1
                            m2(0, L2) = m2(0, L2 - 1) + d11(1)
                            L2 += 1
                        Loop
                        L21 = 1
                    Else
                        L11 = -10
                    End If
                Catch ex As Exception
                    L11 = -10
                End Try
            ElseIf L31(0) <> -1 And L31(1) <> -1 And L31(2) = -1 Then
                Try
                    ' The third argument must convert to a number; it is passed as a Short in the
                    ' position where the two-argument isequ passes 0.
                    d11(2) = CDbl(mm1(2))
                    d11(0) = 1
                Catch ex As Exception
                    d11(0) = 0
                End Try
                If d11(0) = 1 Then
                    Math1(L31(0)).GetK(m1)
                    Math1(L31(1)).GetK(mm2)
                    If Symbol1 = "isequ" Then '判断2矩阵相等
                        If Isequ(m1, Math1(L31(0)).m, mm2, Math1(L31(1)).m, CShort(d11(2))) Then
                            DispContant("2矩阵相等")
                        Else
                            DispContant("2矩阵不相等")
                        End If
                        Exit Sub
                    Else
                        L11 = -10
                    End If

                Else
                    L11 = -10
                End If
            ElseIf L31(0) <> -1 And L31(1) <> -1 And L31(2) <> -1 Then
                Dim m4(0, 0) As Double
                Math1(L31(0)).GetK(m1)
                Math1(L31(1)).GetK(mm2)
                Math1(L31(2)).GetK(m4)
                If Symbol1 = "polyeigs" Then
                    ' Polyeigs2 gets all three matrices with their row counts and returns the row
                    ' count of its result, or 0 when the sizes do not fit.
                    L21 = Polyeigs2(m1, mm2, m4, Math1(L31(0)).m, Math1(L31(1)).m, Math1(L31(2)).m, m2)
                    If L21 = 0 Then
                        DispContant("矩阵维数不对.f=polyeigs(A,B,x),其表示f=Ax-B,其中一般用于Ax=B求解得到x时进行验证.x必须是m*1或m*2的矩阵,每一行代表一个x值,第1列为实根部分,第2列为虚根部分.")
                        Exit Sub
                    End If
                Else
                    L11 = -10
                End If
            Else
                L11 = -10
            End If
        Else
            L11 = -10 '无可支持的命令
        End If
        ' These commands take expressions and ranges rather than matrix variables, so they work on
        ' the raw argument text in st.
        If L11 = -10 Then '没有符合条件的矩阵命令
            If varName = "" Then varName = "ans"
            If Symbol1 = "solverootsearchx" Then
                Dim SSR() As String = st.Split(New Char() {CChar(",")})
                ' SymsMath holds a name at (0, i) and its expression at (1, i), so Length \ 2
                ' counts the entries. The scan runs from the last entry down to 1, so entry 0 is
                ' never matched, and a scan with no match ends with L2 = 0, the not-found test
                ' below.
                For L2 = SymsMath.Length \ 2 - 1 To 1 Step -1
                    If SymsMath(0, L2) = SSR(0) Then
                        SSR(0) = SymsMath(1, L2)
                        Exit For
                    End If
                Next
                If L2 = 0 Then
                    DispContant("无法识别的函数句柄" & SSR(0) & vbCrLf)
                    Exit Sub
                End If
                ' Five arguments are passed as given, with the fifth in the step position. With
                ' four, the step is built as the text "(b-a)/100" from the interval ends; with
                ' three, the variable defaults to x. Example: solverootsearchx(f,0,2) calls
                ' Searchx with "x", "(2-0)/100", "0" and "2".
                If SSR.Length = 5 Then
                    If Searchx(SSR(0), SSR(1), SSR(4), SSR(2), SSR(3), varName) Then
                        Exit Sub
                    End If
                ElseIf SSR.Length = 4 Then
                    If Searchx(SSR(0), SSR(1), "(" & SSR(3) & "-" & SSR(2) & ")/100", SSR(2), SSR(3), varName) Then
                        Exit Sub
                    End If
                ElseIf SSR.Length = 3 Then
                    If Searchx(SSR(0), "x", "(" & SSR(2) & "-" & SSR(1) & ")/100", SSR(1), SSR(2), varName) Then
                        Exit Sub
                    End If
                Else
                    DispContant("SolveRootSearchx的参数个数有误" & SSR(0) & vbCrLf)
                    Exit Sub
                End If
                ' Reached when Searchx returns False.
                DispContant("请检查方程表达式是否有误" & vbCrLf)
                Exit Sub
            ElseIf Symbol1 = "integralcortez" Then
                Dim SSR() As String = st.Split(New Char() {CChar(",")})
                ' Lists shorter than four are rejected; four arguments use "2000" in the fifth
                ' position, and longer lists pass the fifth argument as given.
                If SSR.Length <> 4 And SSR.Length < 5 Then
                    DispContant("IntegralCortez函数必须接受4或5个参数" & vbCrLf)
                    Exit Sub
                End If
                ' A name found by GetSymIndex is replaced by its stored expression; any other text
                ' is used as the expression itself.
                L2 = GetSymIndex(SSR(0))
                If L2 > -1 Then
                    SSR(0) = SymsMath(1, L2)
                End If
                If SSR.Length = 4 Then
                    If Cortez(SSR(0), SSR(1), SSR(2), SSR(3), "2000", varName) Then
                        Exit Sub
                    Else
                        DispContant("函数执行出错。请查看参数是否设置错误" & vbCrLf)
                        Exit Sub
                    End If

                Else
                    If Cortez(SSR(0), SSR(1), SSR(2), SSR(3), SSR(4), varName) Then
                        Exit Sub
                    Else
                        DispContant("函数执行出错。请查看参数是否设置错误" & vbCrLf)
                        Exit Sub
                    End If
                End If
            ElseIf Symbol1 = "fplot" Or Symbol1 = "subplot" Or Symbol1 = "plot" Or Symbol1 = "plotpolar" Then
                ' plotNumber is tried first, and PlotSym runs only when plotNumber returns False.
                If plotNumber(st, Symbol1) = False Then
                    PlotSym(st, Symbol1)
                End If
                ' When called from a key handler, the key press is suppressed, a new line is
                ' appended and the caret moves to the end, leaving the input box ready for the
                ' next line.
                If e Is Nothing = False Then
                    e.SuppressKeyPress = True
                    RichTextBox_math1.AppendText(vbCrLf)
                    RichTextBox_math1.SelectionStart = CInt(RichTextBox_math1.TextLength)
                End If
                Exit Sub
            Else
' Reached from this Else and by GoTo from the variable-plus-non-number branch; 命令2补充 gets the
' command name, the raw argument text and the target name.
Supplement:
                命令2补充(Symbol1, st, varName, e)
            End If
            Exit Sub
        End If
        ' Matched commands that did not exit earlier end here: m2, with L21 rows, is displayed and
        ' stored under the variable MathIndex gives for varName, or for ans when no assignment was
        ' typed.
        If varName = "" Then varName = "ans"
        L1 = MathIndex(varName)
        显示矩阵(m2, L21, L1)
    End Sub
End Class
