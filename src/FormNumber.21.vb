' A partial form class that carries out parsed math commands whose arguments arrive as strings and
' stores each result under a target name. Symbolic results go into row 1 of SymsMath at the column
' SymIndex gives and are shown with DispSyms. Numeric results go into a Matrix in Math1 at the
' slot MathIndex gives and are shown with the matrix display routine. Argument and input checks
' report through DispContant and return before anything is stored. Big-number results arrive as
' Long arrays of nine-digit groups, with the most significant group last, and are joined into
' decimal text. The class also loads startup settings and plugins, and handles the menu commands
' that clear, list or export the variable tables.
Imports System.Text.RegularExpressions

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads arguments from the end: last the tolerance epse, then the step dxValue, then the
    ''' iteration count Num, then an optional step list and the initial-value list, with every
    ''' earlier entry taken as an equation. For example {"f1","f2","1,1","50","0.01","0.0001"} gives
    ''' epse 0.0001, dx 0.01, Num 50, x {"1","1"}, two default steps and two equations.
    ''' </summary>
    Private Sub NonLineSolve(ByVal arry() As String, ByVal name_ As String)
        Dim i As Integer = arry.Length
        Dim temp As Integer

        ' Replaces, in the caller's own array, any argument that names a stored symbolic
        ' expression with that expression's text.
        While i > 0
            i -= 1
            temp = GetSymIndex(arry(i))
            If temp > -1 Then
                arry(i) = SymsMath(1, temp)
            End If
        End While

        '获取epse的值
        i = arry.Length - 1
        Dim epse As Double
        Dim dxValue As Double
        Dim Num As Short
        Dim A(,) As Double
        Dim dx As String()
        Dim x As String()
        Try
            ' If the last entry is not a number, there are no trailing options: all three defaults
            ' are set and the jump to label 0 keeps i on this entry, so it is parsed as the
            ' initial values.
            epse = CDbl(arry(i))
        Catch ex As Exception
            epse = 0.00001
            Num = 400
            dxValue = 0.001
            GoTo 0
        End Try

        i -= 1
        ' At least two entries must stay in front of position i, because the value-list check
        ' reads arry(i - 1) and equations must precede it.
        If i < 2 Then
            DispContant("参数有误.")
            Return
        End If

        '获取dx的值
        Try
            dxValue = CDbl(arry(i))
        Catch ex As Exception
            dxValue = 0.001
            Num = 400
            GoTo 0
        End Try

        i -= 1
        If i < 2 Then
            DispContant("参数有误.")
            Return
        End If

        '获取迭代次数的值
        Try
            ' A non-numeric count falls back to 100 and jumps with i still on that entry, so the
            ' entry is reread as an initial-value list.
            Num = CShort(CInt(arry(i)))
        Catch ex As Exception
            Num = 100
            GoTo 0
        End Try

        i -= 1
0:      If i < 2 Then
            DispContant("参数有误.")
            Return
        End If

        '获取初始值集
        If arry(i - 1).IndexOf(",") = -1 Then
            ' If the entry before i has no comma, arry(i) is the x list and each unknown gets the
            ' fixed default step. Otherwise arry(i) is the step list and the entry before it is
            ' the x list.
            x = arry(i).Split(CType(",", Char))
            ReDim dx(x.Length - 1)
            For j = 0 To dx.Length - 1
                dx(j) = "1.123457"
            Next
        Else
            dx = arry(i).Split(CType(",", Char))
            i -= 1
            If i < 2 Then
                DispContant("参数有误.")
                Return
            End If
            x = arry(i).Split(CType(",", Char))
        End If

        ' Each unknown needs exactly one step value.
        If x.Length <> dx.Length Then
            DispContant("数据初始化个数不正确")
            Return
        End If

        ' Here i is the index of the x list, so entries 0 to i-1 are the equations and i is their
        ' count.
        If i > x.Length Then
            DispContant("方程组个数不能大于未知数个数")
            Return
        End If

        '获取方程组
        i -= 1
        Dim ArryS(i) As String
        While i >= 0
            ArryS(i) = arry(i)
            i -= 1
        End While

        ' Tolerance and step are passed back as text; a result of Nothing is treated as failure.
        A = Run_Function.NonLinerSolve(ArryS, x, dx, epse.ToString, dxValue.ToString, Num)
        If A Is Nothing Then
            DispContant("计算出错,请仔细检查表达式是否有误!")
            Return
        End If

        i = MathIndex(name_)
        ' The solution is stored as a one-row matrix under name_.
        Math1(i).m = 1
        Math1(i).SetK(A)
        显示矩阵(A, 1, i)
    End Sub
    ''' <summary>
    ''' Flattens three stored matrices in row-major order: the values A, the integer index array
    ''' A_index and the right side B. It then calls the variable-bandwidth solver and reads the
    ''' solution from ary_B, storing it as a column vector under name_.
    ''' </summary>
    Private Sub SparseSolve_variable_bandwidth(ByVal A As String, ByVal A_index As String, ByVal B As String, ByVal name_ As String)

        Dim ary_A(0) As Double
        Dim ary_AI(0) As Integer
        Dim ary_B(0), k_B(0, 0) As Double
        Dim temp, it As Integer
        temp = GetMathIndex(A)
        If temp = -1 Then
            DispContant("无法识别的矩阵变量:" & A)
            Return
        End If
        Dim m, n As Integer
        m = Math1(temp).m
        Math1(temp).GetK(k_B)
        ' The column count is the element total divided by the row count. Both m and n then become
        ' last indices for the loops.
        n = (k_B.Length \ m) - 1
        m -= 1
        it = 0
        ReDim ary_A((k_B.Length - 1))
        For i = 0 To m
            For j = 0 To n
                ary_A(it) = k_B(i, j)
                it += 1
            Next
        Next

        '检查地址矩阵
        temp = GetMathIndex(A_index)
        If temp = -1 Then
            DispContant("无法识别的矩阵变量:" & A_index)
            Return
        End If
        m = Math1(temp).m
        Math1(temp).GetK(k_B)
        n = (k_B.Length \ m) - 1
        m -= 1
        it = 0
        ReDim ary_AI((k_B.Length - 1))
        For i = 0 To m
            For j = 0 To n
                ' CInt rounds each stored Double to an integer index.
                ary_AI(it) = CInt(k_B(i, j))
                it += 1
            Next
        Next

        '检查b矩阵
        temp = GetMathIndex(B)
        If temp = -1 Then
            DispContant("无法识别的矩阵变量:" & B)
            Return
        End If

        ' The index array must have one more element than B has rows. For example, B with 3 rows
        ' needs 4 index entries.
        If Math1(temp).m + 1 <> ary_AI.Length Then
            DispContant(A_index & " 与 " & B & " 矩阵变量的维数有问题.")
            Return
        End If
        Math1(temp).GetK(k_B)
        m = Math1(temp).m
        n = (k_B.Length \ m) - 1
        it = 0
        ReDim ary_B((k_B.Length - 1))
        ' The loop runs to m - 1 because m was not turned into a last index in this block.
        For i = 0 To m - 1
            For j = 0 To n
                ary_B(it) = k_B(i, j)
                it += 1
            Next
        Next


        If Run_Function.Math_Matrix_Sparse_var_bandwidth(ary_A, ary_AI, ary_B) = False Then
            DispContant("程序执行失败,请检查输入的矩阵是否有误以及是否满足正定标准.")
            Return
        End If

        '显示计算的结果
        it = ary_B.Length - 1
        ' Copies the solution into a single-column matrix and stores it with m set to its length.
        ReDim k_B(it, 0)
        While it >= 0
            k_B(it, 0) = ary_B(it)
            it -= 1
        End While
        temp = MathIndex(name_)
        Math1(temp).m = CShort(ary_B.Length)
        Math1(temp).SetK(k_B)
        显示矩阵(k_B, ary_B.Length, temp)
    End Sub

    '替换
    Private Function ReplaceData(ByVal temp As Match) As String
        ' Used as Regex match evaluators: each returns the matched text with "*" appended, or
        ' prepended in ReplaceData2, so "2" becomes "2*" or "*2".
        Return temp.Value & "*"
    End Function
    Private Function ReplaceData2(ByVal temp As Match) As String
        Return "*" & temp.Value
    End Function

    '求一元函数的导数
    Private Sub Diffs(ByVal f As String, ByVal x As String, ByVal value As String, ByVal name_ As String)
        ' If f names a stored expression, its text is differentiated instead of the name.
        Dim index As Integer = GetSymIndex(f)
        Dim re As String
        Dim reA As Double
        If index > -1 Then
            f = SymsMath(1, index)
        End If
        If NameIsApply(x) Then
            ' Keeps the variable name, because x is reused to hold the derivative text.
            re = x
            x = Run_Function.Diff(f, x)
            If x = "" Then
                DispContant("请仔细检查你的表达式是否有误:" & f)
                Exit Sub
            End If
            If value <> "" Then
                '求出导函数的值
                x = RegReplace(x, "\b" & re & "\b", value)
                ' When the substituted derivative evaluates, a 1×1 matrix is stored and the method
                ' ends. When it fails, control falls through and the symbolic derivative is stored
                ' instead.
                If Run_Function.PluralRunMain(x, reA, 0) Then
                    index = MathIndex(name_)
                    Dim M(0, 0) As Double
                    M(0, 0) = reA
                    Math1(index).m = 1
                    Math1(index).SetK(M)
                    DispContant(name_ & " =" & vbCrLf & "[ " & reA.ToString & "   ]")
                    Exit Sub
                End If
            End If

            '加入整理出结果
            index = SymIndex(name_)
            SymsMath(1, index) = x
            DispSyms(index)
        End If
    End Sub

    '泰勒展开式
    Public Sub Taylor(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal n_ As String, ByVal name_ As String)
        If NameIsApply(x) Then
            Dim re As Double
            Try
                ' Round-trips x0 through Double, so "0.50" becomes "0.5" and "00" becomes "0". The
                ' later check against "0" relies on this textual form.
                re = CDbl(x0)
                x0 = re.ToString
            Catch ex As Exception
                DispContant("在某个值处展开中的值必须是数字,而这个变量非数字:" & x0)
                Exit Sub
            End Try
            Dim n As Integer
            Try
                n = CInt(n_)
                If n < 1 Then
                    DispContant("展开次数必须大于0:" & n_)
                    Exit Sub
                End If
            Catch ex As Exception
                DispContant("错误的数字变量:" & n_)
                Exit Sub
            End Try

            Dim index As Integer = GetSymIndex(f)
            If index > -1 Then
                f = SymsMath(1, index)
            End If
            ' The constant term re3 is f evaluated at x0; failure here means f still holds other
            ' variables or cannot be evaluated.
            If Run_Function.PluralRunMain(RegReplace(f, "\b" & x & "\b", x0), re, 0) Then
                Dim re2 As Double
                Dim re3 As String = re.ToString
                Dim M As String = f
                Dim S As String
                index = 0
                ' re is reused as a running factorial: after pass k it holds k!.
                re = 1
                '求解泰勒展开式部分
                While index < n
                    ' Each pass differentiates M once more, evaluates it at x0 and divides by k!
                    ' to get the coefficient. For f = x^2, x0 = 1, n = 2 this builds
                    ' "1+2*(x-1)+1*(x-1)^2", provided Diff yields 2*x and then 2.
                    index += 1
                    re *= index
                    M = Run_Function.Diff(M, x)
                    If M = "" Then
                        DispContant("计算出错,请仔细检查表达式是否有误!")
                        Exit Sub
                    End If
                    f = RegReplace(M, "\b" & x & "\b", x0)
                    If Not Run_Function.PluralRunMain(f, re2, 0) Then
                        DispContant("计算出错,请仔细检查表达式是否有误!")
                        Exit Sub
                    End If
                    ' Zero coefficients add no term, but later terms still use their own power
                    ' index.
                    If re2 <> 0 Then
                        f = re2.ToString & "/" & re.ToString
                        ' The division is done by the expression evaluator on the text "c/k!"; its
                        ' success flag is not checked.
                        Run_Function.PluralRunMain(f, re2, 0)
                        f = re2.ToString
                        ' At x0 = 0 the term is written c*x instead of c*(x-0).
                        If x0 <> "0" Then
                            S = re3 & "+" & f & "*(" & x & "-" & x0 & ")"
                        Else
                            S = re3 & "+" & f & "*" & x
                        End If
                        If index > 1 Then
                            S &= "^" & index.ToString
                        End If
                        re3 = S
                    End If
                End While

                '化简部分
                re3 = re3.Replace("--", "+").Replace("+-", "-")
                If re3.StartsWith("0+") Then
                    re3 = Mid(re3, 3, re3.Length - 2)
                ElseIf re3.StartsWith("0-") Then
                    re3 = Mid(re3, 2, re3.Length - 1)
                End If
                If re3.StartsWith("1*") Then
                    re3 = Mid(re3, 3, re3.Length - 2)
                End If
                re3 = RegReplace(re3, "(?<=[\+\-])1\*", "")

                '加入表达式
                index = SymIndex(name_)
                SymsMath(1, index) = re3
                DispSyms(index)
            Else
                DispContant("注意函数表达式含有多个变量或者表达式本身有误,请仔细检查:" & f)
            End If
        End If
    End Sub

    '化简函数
    Private Sub Simple(ByVal f As String, ByVal name_ As String)
        Dim index As Integer = GetSymIndex(f)
        If index > -1 Then
            f = SymsMath(1, index)
        End If
        '加入整理出结果
        f = Run_Function.Simplef(f)
        If f = "" Then
            DispContant("请仔细检查你的表达式是否有误!")
            Return
        End If

        index = SymIndex(name_)
        SymsMath(1, index) = f
        DispSyms(index)
    End Sub

    '求数学多元函数的求导
    Private Sub Diffn(ByVal f As String, ByVal n As String, ByVal x As String, ByVal name_ As String)
        If NameIsApply(x) Then
            Dim t As Integer
            Dim index As Integer = GetSymIndex(f)
            If index > -1 Then
                f = SymsMath(1, index)
            End If
            Try
                t = CInt(n)
                If t < 1 Then
                    DispContant("求导的次数必须大于0")
                    Return
                End If
            Catch ex As Exception
                DispContant("错误的求导次数变量:" & n)
                Return
            End Try
            ' The first derivative is taken before the loop, so t - 1 passes follow. The loop
            ' stops early once the derivative is "0", since further passes keep it zero.
            Dim Str As String = Run_Function.Diff(f, x)
            If Str = "" Then
                DispContant("错误的函数表达式:" & f)
                Return
            End If
            While t > 1
                t -= 1
                If Str = "0" Then
                    Exit While
                End If
                f = Run_Function.Diff(Str, x)
                If f = "" Then
                    ' A failure on a later pass stores nothing. It shows a message and copies the
                    ' failing expression and command text to the clipboard.
                    MessageBox.Show("很抱歉,当你看到这个对话框时表示程序执行出错,请右键粘贴把数据发给我,让我对函数进行修正.", "出错了")
                    f = "f=""" & Str & """" & vbCrLf & "执行命令SymExpressionDerivation(f)时运行出错"
                    My.Computer.Clipboard.SetText(f)
                    Return
                End If
                Str = f
            End While

            '加入整理出结果
            index = SymIndex(name_)
            SymsMath(1, index) = Str
            DispSyms(index)
        End If
    End Sub

    ''' <summary>
    ''' Requires n ≥ 1 and m ≥ 0; any other limits are left to BigNumberCombination, whose Nothing
    ''' result is reported.
    ''' </summary>
    Private Sub Combination(ByVal n_ As String, ByVal m_ As String, ByVal name_ As String)
        Dim m, n As Integer
        Try
            n = CInt(n_)
            If n < 1 Then
                DispContant("第一个参数必须为大于0的自然数:" & n_)
                Return
            End If
        Catch ex As Exception
            DispContant("错误的参数:" & n_)
            Return
        End Try

        Try
            m = CInt(m_)
            If m < 0 Then
                DispContant("第二个参数必须为不小于0的自然数:" & m_)
                Return
            End If
        Catch ex As Exception
            DispContant("错误的参数:" & m_)
            Return
        End Try

        Dim A() As Long = Run_Function.BigNumberCombination(n, m)
        If A Is Nothing Then
            DispContant("参数有误")
            Return
        End If

        '将结果存入
        m = A.Length - 1
        ' The most significant group is written unpadded, and every lower group is padded to nine
        ' digits. For example {5, 1} gives "1" & "000000005" = "1000000005".
        n_ = A(m).ToString
        While m > 0
            m -= 1
            m_ = A(m).ToString()
            If m_.Length < 9 Then
                m_ = StrDup(9 - m_.Length, "0") & m_
            End If
            n_ &= m_
        End While

        '将结果显示
        m = SymIndex(name_)
        SymsMath(1, m) = n_
        DispSyms(m)
    End Sub

    ''' <summary>
    ''' IsType picks the sequence: 1 Euler, 2 Catalan, 3 Stirling2, 4 Stirling1, 5 Pell, 6 and 7
    ''' LucasNumberOrFibonacciNumber with False and True, and 8 Jacobsthal. k_ is read only for
    ''' types 3 and 4. An IsType outside 1 to 8 leaves re as a single zero, so "0" is stored.
    ''' </summary>
    Private Sub EulerOrCatalan(ByVal n_ As String, ByVal name_ As String, ByVal k_ As String, ByVal IsType As UShort)
        Dim n, k As Integer
        Try
            n = CInt(n_)
        Catch ex As Exception
            DispContant("无法识别的数字:" & n_)
            Return
        End Try

        Dim re(0) As Long
        n_ = ""
        If IsType = 1 Then
            '求欧拉数的值
            If n < 0 Then
                DispContant("欧拉数必须不小于0:" & n.ToString)
                Return
            End If

            ' Odd indices give "0" directly, and the jump skips the group join.
            If n Mod 2 = 1 Then
                '奇数时,欧拉数为0
                n_ = "0"
                GoTo 0
            End If
            ' n is even here, so halving is exact. The "-" prefix is set when the half is odd: n =
            ' 2 gives half 1 and a negative sign, matching E2 = -1.
            n = CInt(n / 2)
            re = Run_Function.Euler(n)
            If n Mod 2 = 1 Then
                n_ = "-"
            End If
        ElseIf IsType = 2 Then
            If n < 1 Then
                DispContant("BgCatalanNumber数参数n不能小于1:" & n.ToString)
                Return
            End If
            re = Run_Function.Catalan(n)
        ElseIf IsType = 3 Then
            Try
                k = CInt(k_)
            Catch ex As Exception
                DispContant("错误的数字变量:" & k_)
                Return
            End Try
            If n < 0 Or k < 0 Then
                DispContant("BgStirling数参数不能小于0")
                Return
            End If
            re = Run_Function.Stirling2(n, k)
        ElseIf IsType = 4 Then
            Dim neg As Boolean
            Try
                k = CInt(k_)
            Catch ex As Exception
                DispContant("错误的数字变量:" & k_)
                Return
            End Try

            ' neg is read after the call to decide the sign prefix.
            re = Run_Function.Stirling1(n, k, neg)
            If re Is Nothing Then
                DispContant("第一类Stirling参数有误")
                Return
            End If
            If neg Then
                n_ = "-"
            End If
        ElseIf IsType = 5 Then
            '求Pell数
            If n < 0 Then
                DispContant("参数必须不小于0")
                Return
            End If

            re = Run_Function.BigNumberGetPellNumber(n)
        ElseIf IsType = 6 Then
            '求Lucas数或者Fibonacci数
            If n < 0 Then
                DispContant("参数必须不小于0")
                Return
            End If

            re = Run_Function.LucasNumberOrFibonacciNumber(n, False)
        ElseIf IsType = 7 Then
            '求Lucas数或者Fibonacci数
            If n < 0 Then
                DispContant("参数必须不小于0")
                Return
            End If

            re = Run_Function.LucasNumberOrFibonacciNumber(n, True)
        ElseIf IsType = 8 Then
            '求Jacobsthal数
            If n < 0 Then
                DispContant("参数必须不小于0")
                Return
            End If

            re = Run_Function.JacobsthalNumber(n)
        End If

        ' Appends the digit groups after any sign already placed in n_, using the same nine-digit
        ' padding as Combination.
        n = re.Length - 1
        n_ &= re(n).ToString
        While n > 0
            n -= 1
            k_ = re(n).ToString()
            If k_.Length < 9 Then
                k_ = StrDup(9 - k_.Length, "0") & k_
            End If
            n_ &= k_
        End While

0:      '将结果显示
        n = SymIndex(name_)
        SymsMath(1, n) = n_
        DispSyms(n)
    End Sub

    '读取初始化数据
    Private Sub Load_Main()
        ' Constant.txt in the application directory is read with the system default encoding. It
        ' is parsed first for numeric settings and then for matrix variables.
        Dim Name = ApplicationDirectoryName & "Constant.txt"    'constant.txt默认配置文件
        Dim commandFile As String
        If My.Computer.FileSystem.FileExists(Name) Then
            commandFile = My.Computer.FileSystem.ReadAllText(Name, System.Text.Encoding.Default)
            GetInfo(commandFile)
            ReadMatrixVariable(commandFile)
        End If

        Name = ApplicationDirectoryName
        If My.Computer.FileSystem.DirectoryExists(Name) Then
            ' Every file in the application directory is offered to AddPlugin.
            For Each i As String In My.Computer.FileSystem.GetFiles(Name)
                AddPlugin(i)
            Next
        End If
        ' The plugin menu is hidden when it holds a single drop-down item.
        If Tool_Plugin.DropDownItems.Count = 1 Then
            Me.Tool_Plugin.Visible = False
        End If
    End Sub

    '配置信息 
    Private Sub GetInfo(ByVal f As String)
        ' Matches "[plural=<number>]" in any letter case, and the lookarounds keep just the
        ' number. With "[plural=1e-10]", PluralZero becomes 1e-10 and its switch turns on. A
        ' negative value leaves the switch unchanged, and unparsable text is ignored. Because ".+"
        ' is greedy, it runs to the last "]" on that line.
        Dim PluralReg As New Regex("(?i)(?<=\[plural\=).+(?=\])")
        If PluralReg.IsMatch(f) Then
            Try
                PluralZero = CDbl(PluralReg.Match(f).Value)
                If PluralZero >= 0 Then
                    PluralZeroIsOpen = True
                End If
            Catch ex As Exception
            End Try
        End If

        ' Same rule for "[matrix=<number>]", setting MatrixZero and its switch.
        PluralReg = New Regex("(?i)(?<=\[matrix\=).+(?=\])")
        If PluralReg.IsMatch(f) Then
            Try
                MatrixZero = CDbl(PluralReg.Match(f).Value)
                If MatrixZero >= 0 Then
                    MatrixZeroIsOpen = True
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    '删除全部变量
    Private Sub 清空全部变量ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 清空全部变量ToolStripMenuItem1.Click
        ' Resets the symbolic table to column 0 alone and the matrix list to a single 1×1 zero
        ' matrix named "ans".
        ReDim SymsMath(1, 0)
        ReDim Math1(0)
        Math1(0) = New Matrix
        Dim M(0, 0) As Double
        Math1(0).m = 1
        Math1(0).SetK(M)
        Math1(0).Name = "ans"
        DispContant("变量全部清除" & vbCrLf)
    End Sub
    '显示全部数学符号
    Private Sub 显示全部变量ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 显示全部变量ToolStripMenuItem.Click
        IsDispConstant = True
        Dim i, index As Integer
        Dim re As Boolean
        ' SymsMath has two rows (names and expressions), so its length divided by 2 is the column
        ' count. Listing starts at column 1.
        Dim count As Integer = SymsMath.Length \ 2
        '显示全部函数变量
        index = 0
        RichTextBox_HighlightFunction.Clear()
        RichTextBox_HighlightFunction.SelectionColor = RichTextBox_express.ForeColor
        If count > 1 Then
            If IsHighlightF Then
                ' If any symbolic entry is named "ans", index becomes 1 and the matrix listing
                ' then skips Math1(0).
                If SymsMath(0, 1) = "ans" Then
                    index = 1
                End If
                RichTextBox_HighlightFunction.Text = SymsMath(0, 1) & " = """
                ' TextLength - 1 points at the opening quote, so the colored span covers both
                ' quotes and the expression.
                Dim temp = RichTextBox_HighlightFunction.TextLength - 1
                RichTextBox_HighlightFunction.AppendText(SymsMath(1, 1) & """")
                RichTextBox_HighlightFunction.SelectionStart = temp
                RichTextBox_HighlightFunction.SelectionLength = RichTextBox_HighlightFunction.TextLength - temp
                RichTextBox_HighlightFunction.SelectionColor = HighlightC
                RichTextBox_HighlightFunction.SelectionStart = RichTextBox_HighlightFunction.TextLength
                RichTextBox_HighlightFunction.SelectionColor = RichTextBox_express.ForeColor
                For i = 2 To count - 1
                    RichTextBox_HighlightFunction.AppendText(vbCrLf & SymsMath(0, i) & " = """)
                    If SymsMath(0, i) = "ans" Then
                        index = 1
                    End If
                    temp = RichTextBox_HighlightFunction.TextLength - 1
                    RichTextBox_HighlightFunction.AppendText(SymsMath(1, i) & """")
                    RichTextBox_HighlightFunction.SelectionStart = temp
                    RichTextBox_HighlightFunction.SelectionLength = RichTextBox_HighlightFunction.TextLength - temp
                    RichTextBox_HighlightFunction.SelectionColor = HighlightC
                    RichTextBox_HighlightFunction.SelectionStart = RichTextBox_HighlightFunction.TextLength
                    RichTextBox_HighlightFunction.SelectionColor = RichTextBox_express.ForeColor
                Next
            Else
                RichTextBox_HighlightFunction.Text = SymsMath(0, 1) & " = """
                If SymsMath(0, 1) = "ans" Then
                    index = 1
                End If
                RichTextBox_HighlightFunction.AppendText(SymsMath(1, 1) & """")
                For i = 2 To count - 1
                    RichTextBox_HighlightFunction.AppendText(vbCrLf & SymsMath(0, i) & " = """)
                    If SymsMath(0, i) = "ans" Then
                        index = 1
                    End If
                    RichTextBox_HighlightFunction.AppendText(SymsMath(1, i) & """")
                Next
            End If
        End If
        re = IsHighlightF
        ' Highlighting is switched off while the RTF is copied and the matrices are appended, then
        ' restored to its earlier state.
        IsHighlightF = False
        RichTextBox_math1.Rtf = RichTextBox_HighlightFunction.Rtf
        For i = index To Math1.Length - 1
            显示矩阵(Math1(i).K1, Math1(i).m, i)
        Next
        RichTextBox_math1.AppendText(vbCrLf)
        IsHighlightF = re
    End Sub
    '导出全部数据函数
    Private Sub 导出ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 导出ToolStripMenuItem.Click
        Dim Arry As String() = New String() {"all"}
        SaveData(Arry)
        RichTextBox_math1.AppendText(vbCrLf)
    End Sub
    '删除复数变量
    Private Sub 清空变量ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 清空变量ToolStripMenuItem.Click
        ' Shrinks the complex-number table to one "ans" entry, or zeroes it if it already holds
        ' one. PopIsTrue is true only around the text update.
        If PluralRunData.Length <> 1 Then
            ReDim PluralRunData(0)
            PluralRunData(0) = New Plural
            PluralRunData(0).Name = "ans"
        Else
            PluralRunData(0).Imag = 0
            PluralRunData(0).Real = 0
        End If
        PopIsTrue = True
        RichTextBox_express.AppendText(vbCrLf & "变量清空完毕(程序默认的变量不能清除)" & vbCrLf)
        RichTextBox_express.SelectionStart = RichTextBox_express.TextLength
        PopIsTrue = False
    End Sub
    '显示全部复数变量
    Private Sub 显示全部变量ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 显示全部变量ToolStripMenuItem1.Click
        ' Walks the table from last to first, writing each name before its value. Output is "a",
        ' "bi", "a + bi" or "a - bi" with the absolute imaginary part, or " 0" when both parts are
        ' zero.
        Dim index As Integer = PluralRunData.Length - 1
        Dim str As String = PluralRunData(index).Name & " =" & vbCrLf
        While index >= 0
            If PluralRunData(index).Real = 0 Then
                If PluralRunData(index).Imag = 0 Then
                    str &= " 0"
                Else
                    str &= " " & PluralRunData(index).Imag.ToString & "i"
                End If
            Else
                str &= " " & PluralRunData(index).Real.ToString
                If PluralRunData(index).Imag > 0 Then
                    str &= " + " & PluralRunData(index).Imag.ToString & "i"
                ElseIf PluralRunData(index).Imag < 0 Then
                    str &= " - " & (-PluralRunData(index).Imag).ToString & "i"
                End If
            End If
            index -= 1
            If index >= 0 Then
                str &= vbCrLf & PluralRunData(index).Name & " =" & vbCrLf
            End If
        End While
        ' pi, e and i are appended as fixed text, not read from the table.
        str &= vbCrLf & "pi =" & vbCrLf & " 3.14159265358979" & vbCrLf & "e =" & vbCrLf & " 2.71828182845905" & vbCrLf & "i =" & vbCrLf & " 1i" & vbCrLf
        PopIsTrue = True
        If IsHighlightF Then
            IsHighlightF = False
            RichTextBox_express.Text = str
            IsHighlightF = True
        Else
            RichTextBox_express.Text = str
        End If
        RichTextBox_express.SelectionStart = RichTextBox_express.TextLength
        PopIsTrue = False
    End Sub
    '复数变量数据导出
    Private Sub 导出ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 导出ToolStripMenuItem1.Click
        Dim Arry As String() = New String() {"plural"}
        ' "plural" restricts SaveData to the complex-number variables, where the other export
        ' passes "all".
        SaveData(Arry)
        RichTextBox_express.AppendText(vbCrLf)
    End Sub

End Class
