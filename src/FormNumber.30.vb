' Numeric commands for the form, each taking its arguments as text. Each method parses the
' arguments and resolves names through GetMathIndex (matrix variables in Math1, where m is the row
' count and K1 the values) or GetSymIndex (text variables in SymsMath row 1). The work goes either
' to Run_Function routines or to VB source generated here and run by RunCode. Results go back into
' Math1 or SymsMath through MathIndex or SymIndex and are then displayed. Bad input is reported
' with DispContant and the method exits before it writes any result.
Imports System.Text

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds and runs a Main function that applies the trapezoid rule with an end-derivative
    ''' correction: h·(f(a)/2+Σf(interior)+f(b)/2) + h²/12·(f'(a)−f'(b)). The result comes back as
    ''' text from RunCode.
    ''' </summary>
    Public Function IntegralSpline(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n As String) As String
        Dim sk As String
        Dim Diff As String
        ' The symbolic derivative is needed for the correction term, so an expression that cannot
        ' be differentiated gives an empty result, which callers treat as failure.
        Diff = Run_Function.Diff(f, x)
        If Diff = "" Then Return ""
        f = Run_Function.GetShortFunctionExpress(f)
        Diff = Run_Function.GetShortFunctionExpress(Diff)

        sk = "Public Function Main() As String"
        ' The integration variable named by x becomes a Double in the generated code, and a, b and
        ' n are pasted in as source text, so any expression that is valid there is accepted.
        sk &= vbCrLf & "Dim sk_f," & x & ",sk_sum,sk_sum2,sk_h As Double"
        sk &= vbCrLf & "Dim sk_i As Integer"
        sk &= vbCrLf & "sk_h=(" & b & "-(" & a & "))/" & n
        sk &= vbCrLf & x & "=" & a
        ' The loop runs n−1 times and advances x before each evaluation, so it samples a+h through
        ' a+(n−1)h.
        sk &= vbCrLf & "For sk_i=1 to " & n & "-1"
        sk &= vbCrLf & x & "+=sk_h"
        sk &= vbCrLf & "sk_f=" & f
        ' A NaN or infinite sample is skipped, so it adds nothing instead of poisoning the sum.
        sk &= vbCrLf & "If Double.IsNaN(sk_f) = False And Double.IsInfinity(sk_f) = False Then"
        sk &= vbCrLf & "sk_sum+=sk_f"
        sk &= vbCrLf & "End If"
        sk &= vbCrLf & "Next"
        ' The interior sum is doubled here so that the later multiplication by h/2 gives the
        ' interior points weight h and the endpoints weight h/2.
        sk &= vbCrLf & "sk_sum+=sk_sum"

        sk &= vbCrLf & x & "=" & a
        sk &= vbCrLf & "sk_f=" & f
        sk &= vbCrLf & "If Double.IsNaN(sk_f) = False And Double.IsInfinity(sk_f) = False Then"
        sk &= vbCrLf & "sk_sum+=sk_f"
        sk &= vbCrLf & "End If"
        ' sk_sum2 ends as f'(a) − f'(b); if f'(a) is not finite, the later subtraction starts from
        ' zero.
        sk &= vbCrLf & "sk_f=" & Diff
        sk &= vbCrLf & "If Double.IsNaN(sk_f) = False And Double.IsInfinity(sk_f) = False Then"
        sk &= vbCrLf & "sk_sum2=sk_f"
        sk &= vbCrLf & "End If"

        sk &= vbCrLf & x & "=" & b
        sk &= vbCrLf & "sk_f=" & f
        sk &= vbCrLf & "If Double.IsNaN(sk_f) = False And Double.IsInfinity(sk_f) = False Then"
        sk &= vbCrLf & "sk_sum+=sk_f"
        sk &= vbCrLf & "End If"
        sk &= vbCrLf & "sk_f=" & Diff
        sk &= vbCrLf & "If Double.IsNaN(sk_f) = False And Double.IsInfinity(sk_f) = False Then"
        sk &= vbCrLf & "sk_sum2-=sk_f"
        sk &= vbCrLf & "End If"

        ' h/2 turns sk_sum into the trapezoid value, and (h/2)²/3 = h²/12 scales the derivative
        ' term. For x² on [0,1] with n=2: h=0.5, sum=(0.25·2+0+1)·0.25=0.375,
        ' correction=(0−2)·0.25²/3≈−0.041667, total 0.333333.
        sk &= vbCrLf & "sk_h/=2"
        sk &= vbCrLf & "sk_sum*=sk_h"
        sk &= vbCrLf & "sk_h*=sk_h/3"
        sk &= vbCrLf & "sk_sum2*=sk_h"
        sk &= vbCrLf & "sk_sum+=sk_sum2"
        sk &= vbCrLf & "return sk_sum.tostring"
        sk &= vbCrLf & "End Function"
        Return RunCode(sk)
    End Function

    ''' <summary>
    ''' Checks the limits and the step count, runs the spline integral when Type_ is 1, and stores
    ''' the number as a 1×1 matrix under name_.
    ''' </summary>
    Private Sub IntegralFunction(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n As String, ByVal name_ As String, ByRef Type_ As Short)
        Dim i As Integer
        Dim x_(0, 0) As Double
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        Try
            ' x_ is only scratch here; the conversions exist to reject limits and a count that do
            ' not parse before any code is generated.
            x_(0, 0) = CDbl(a)
            x_(0, 0) = CDbl(b)
            i = CInt(n)
            ' Step counts below 3 are raised to 3, while larger counts pass through as the
            ' original text.
            If i < 3 Then n = "3"
        Catch ex As Exception
            DispContant(ex.Message)
            Exit Sub
        End Try
        If Type_ = 1 Then
            '样条积分
            f = IntegralSpline(f, x, a, b, n)
        End If
        If f = "" Then
            DispContant("请仔细检查你的积分表达式是否有误")
        Else
            '进行定积分计算
            x_(0, 0) = CDbl(f)
            ' The text result is converted back to Double and stored as one row holding one value.
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(x_)
            显示矩阵(x_, 1, i)
        End If
    End Sub

    ''' <summary>
    ''' 解大型稀疏线性方程组
    ''' </summary>
    ''' <param name="a1">n行3列的矩阵,第i行代表a(ri,ci)=xi</param>
    ''' <param name="b1">右端项</param>
    ''' <param name="erro_">停止迭代的精度要求</param>
    ''' <param name="LoopN1">最大迭代次数</param>
    ''' <param name="Name_">解向量命名</param>
    Public Sub SparseMatrix(ByVal a1 As String, ByVal b1 As String, ByVal erro_ As String, ByVal LoopN1 As String, ByVal Name_ As String, ByRef Type_ As Short)
        ' a1 holds one nonzero per row: column 0 is the value, column 1 the 1-based row and column
        ' 2 the 1-based column.
        Dim m1 As Integer = GetMathIndex(a1)
        If m1 = -1 Then
            DispContant("第一个参数必须是列数为3的矩阵")
            Exit Sub
        End If
        ' K1.Length divided by the row count gives the column count, which must be exactly 3.
        Dim n As Integer = Math1(m1).K1.Length \ Math1(m1).m
        If n <> 3 Then
            DispContant("第一个参数必须是列数为3的矩阵")
            Exit Sub
        End If

        Dim m2, n2 As Integer
        ' For Type_ 2 (eigenvalue) b1 is the matrix order. Otherwise it must name a column vector,
        ' meaning row count equals element count.
        If Type_ = 2 Then
            Try
                n2 = CInt(b1)
                If n2 < 1 Then
                    DispContant("第二个参数必须是方阵的阶数")
                    Exit Sub
                End If
            Catch ex As Exception
                DispContant("第二个参数必须是方阵的阶数")
                Exit Sub
            End Try
        Else
            m2 = GetMathIndex(b1)
            If m2 = -1 Then
                DispContant("第二个参数必须是列数为1的矩阵")
                Exit Sub
            End If
            If Math1(m2).m <> Math1(m2).K1.Length Then
                DispContant("第二个参数必须是列数为1的矩阵")
                Exit Sub
            End If
        End If
        ' From here n is the last triplet index, not the column count.
        n = Math1(m1).m - 1

        Dim x0(n, 0) As Double
        Dim erro As Double
        Dim i As Integer
        Dim a(n) As Integer
        Dim m3(), i_ As Integer

        ' This counts the matrix rows and assumes the triplets are sorted by row. A new row is
        ' counted each time the row number exceeds the count so far plus one.
        For i_ = 0 To n
            If Math1(m1).K1(i_, 1) > 1 + i Then i += 1
        Next
        ReDim m3(i)
        i = 0
        m3(0) = 0
        ' m3 records the first triplet index of each row. For rows 1,1,2,3,3 the array m3 becomes
        ' {0,2,3}.
        For i_ = 0 To n
            If Math1(m1).K1(i_, 1) > i + 1 Then
                i += 1
                m3(i) = i_
            End If
            ' a gets zero-based column indexes and x0 the values, both in triplet order.
            a(i_) = CInt(Math1(m1).K1(i_, 2) - 1)
            x0(i_, 0) = Math1(m1).K1(i_, 0)
        Next

        ' A missing, unparsable or non-positive limit gives 1000 iterations.
        Dim LoopN As Integer
        Try
            LoopN = CInt(LoopN1)
            If LoopN < 1 Then LoopN = 1000
        Catch ex As Exception
            LoopN = 1000
        End Try

        ' An unparsable tolerance gives 0.0001, and a negative one is clamped to 0.
        Try
            erro = CDbl(erro_)
            If erro < 0 Then erro = 0
        Catch ex As Exception
            erro = 0.0001
        End Try

        Dim x(0, 0) As Double
        Dim k1 As Double
        If Type_ = 1 Then
            x = Run_Function.SparseMatrixSolveConjugateGradient(x0, Math1(m2).K1, m3, a, erro, Math1(m2).K1.Length - 1, LoopN)
        ElseIf Type_ = 2 Then
            ' The dominant eigenvalue comes back through k1 and is stored as a 1×1 matrix named
            ' max_eig_value, separate from the eigenvector.
            x = Run_Function.SparseRayleighPowerEigValue(x0, m3, a, erro, n2 - 1, LoopN, k1)
            m1 = MathIndex("max_eig_value")
            Math1(m1).m = 1
            ReDim Math1(m1).K1(0, 0)
            Math1(m1).K1(0, 0) = k1
            显示矩阵(Math1(m1).K1, 1, m1)
        End If
        ' The solution vector is stored as a column with x.Length rows.
        m1 = MathIndex(Name_)

        m2 = x.Length
        Math1(m1).m = CShort(m2)
        Math1(m1).SetK(x)
        显示矩阵(x, m2, m1)
    End Sub

    Public Sub SetFont(ByRef Font0 As Font)
        ContextMenuStrip11.Font = Font0
        ContextMenuStrip13.Font = Font0
        RichTextBox_math1.Font = Font0
        RichTextBox_express.Font = Font0
        RichTextBox_HighlightFunction.Font = Font0
        ListBox1.Font = Font0
        ListBox2.Font = Font0
        ' List box width is the measured width of this sample text in the new font, plus 14
        ' pixels.
        Dim sz As SizeF = Me.CreateGraphics().MeasureString("NormalConfidenceInterval2", Font0)
        Dim w As Integer = CInt(sz.Width + 14)
        ListBox1.Width = w
        ListBox2.Width = w
        ' ArrowTop follows the text height, centring on 33.5 plus half a line.
        ArrowTop = CInt(33.5 + sz.Height / 2)
    End Sub

    ''' <summary>
    ''' Parses the generator parameters and an optional count (empty gives 10, values below 1 give
    ''' 1), then stores the numbers as a single row under name_.
    ''' </summary>
    Public Sub RandNumber(ByVal a As String, ByVal b As String, ByVal m As String, ByVal x0 As String, ByVal u As String, ByVal r As String, ByVal n_ As String, ByVal name_ As String, ByVal Type_ As Short)
        Dim a0, b0, m0 As Long
        Dim n As Integer
        Dim r0 As Double
        Dim x(0, 0) As Double
        Dim u0 As Double
        Dim seed As Long
        Try
            a0 = CLng(a)
            b0 = CLng(b)
            m0 = CLng(m)
            seed = CLng(x0)
            u0 = CDbl(u)
            r0 = CDbl(r)
            If n_ = "" Then
                n = 10
            Else
                n = CInt(n_)
                If n < 1 Then n = 1
            End If
        Catch ex As Exception
            DispContant(ex.Message)
            Exit Sub
        End Try
        ' This one seed value is replaced by Environment.TickCount, so each run gets a different
        ' sequence.
        If seed = -1234507 Then seed = Environment.TickCount
        If Type_ = 1 Then
            x = Run_Function.RandLCG(a0, b0, m0, seed, u0, r0, n)
        ElseIf Type_ = -1 Then
            x = Run_Function.RandNormalDistribution(a0, b0, m0, seed, u0, r0, n)
        ElseIf Type_ = 2 Then
            ' The Halton sequence uses only a0 and n, but the other parameters must still parse.
            x = Run_Function.RandHalton(a0, n)
        End If
        n = MathIndex(name_)
        Math1(n).m = 1
        Math1(n).SetK(x)
        显示矩阵(x, 1, n)
    End Sub

    ''' <summary>
    ''' Sample standard deviation of all elements of a matrix with m rows, dividing by count−1. For
    ''' the row {1,2,3}: mean 2, (1+0+1)/2=1, result 1. A single element returns 0.
    ''' </summary>
    Public Function STD(ByVal X(,) As Double, ByVal m As Integer) As Double
        If X.Length = 1 Then Return 0
        Dim i, j, n As Integer
        Dim avg As Double = 0
        Dim s As Double = 0
        ' n is the last column index, computed before m is turned into the last row index.
        n = X.Length \ m - 1
        m -= 1
        For i = 0 To m
            For j = 0 To n
                avg += X(i, j)
            Next
        Next
        avg /= X.Length
        For i = 0 To m
            For j = 0 To n
                s += (X(i, j) - avg) ^ 2
            Next
        Next
        s /= X.Length - 1
        Return Math.Sqrt(s)
    End Function

    ''' <summary>
    ''' X0 may name a matrix variable or be a plain number (one row of one value). Type_ 1 calls the
    ''' routine with p only, Type_ 2 also passes r. The result is stored as one row.
    ''' </summary>
    Public Sub ConfidenceInterval(ByVal X0 As String, ByVal r0 As String, ByVal p0 As String, ByRef name_ As String, ByRef Type_ As Short)
        Dim i, m As Integer
        Dim p, r As Double
        Dim ret(0, 0) As Double
        Dim x(0, 0) As Double
        i = GetMathIndex(X0)
        If i <> -1 Then
            m = Math1(i).m
            Math1(i).GetK(x)
        Else
            Try
                x(0, 0) = CDbl(X0)
            Catch ex As Exception
                DispContant(ex.Message)
                Exit Sub
            End Try
            m = 1
        End If
        Try
            r = CDbl(r0)
            p = CDbl(p0)
        Catch ex As Exception
            DispContant(ex.Message)
            Exit Sub
        End Try
        If Type_ = 1 Then
            ret = Run_Function.NormalDistributionConfidenceInterval(x, m, p)
        ElseIf Type_ = 2 Then
            ret = Run_Function.NormalDistributionConfidenceInterval(x, m, p, r)
        End If
        i = MathIndex(name_)
        Math1(i).m = 1
        Math1(i).SetK(ret)
        显示矩阵(ret, 1, i)
    End Sub

    ''' <summary>
    ''' Both samples must be matrix variables. rx, ry and conf are parsed in every case, so an
    ''' unparsable rx or ry stops even Type_ 1, which does not use them.
    ''' </summary>
    Public Sub DoubleConfidenceInterval(ByVal X0 As String, ByVal Y0 As String, ByVal rx0 As String, ByVal ry0 As String, ByVal conf0 As String, ByRef name_ As String, ByRef Type_ As Short)
        Dim conf As Double
        Dim i, j As Integer
        Dim ret(0, 0) As Double
        i = GetMathIndex(X0)
        If i = -1 Then
            DispContant("第1个参数必须是矩阵变量")
            Exit Sub
        End If
        j = GetMathIndex(Y0)
        If j = -1 Then
            DispContant("第2个参数必须是矩阵变量")
            Exit Sub
        End If
        Dim rx, ry As Double
        Try
            rx = CDbl(rx0)
            ry = CDbl(ry0)
            conf = CDbl(conf0)
        Catch ex As Exception
            DispContant(ex.Message)
            Exit Sub
        End Try
        If Type_ = 1 Then
            ret = Run_Function.DoubleNormalDistributionConfidenceInterval(Math1(i).K1, Math1(i).m, Math1(j).K1, Math1(j).m, conf)
        ElseIf Type_ = 2 Then
            ret = Run_Function.DoubleNormalDistributionConfidenceInterval(Math1(i).K1, Math1(i).m, Math1(j).K1, Math1(j).m, conf, rx, ry)
        End If
        i = MathIndex(name_)
        Math1(i).m = 1
        Math1(i).SetK(ret)
        显示矩阵(ret, 1, i)
    End Sub

    ''' <summary>
    ''' Masks values by the closed range [down, up]. With range 1..3 and x={0,2,5}, k=0 gives
    ''' {0,1,0} and any other k gives {0,2,0}. The output keeps the input's shape.
    ''' </summary>
    Public Sub DiracDelta(ByVal a As String, ByVal down As String, ByVal up As String, ByVal Type_ As String, ByVal name_ As String)
        Dim down0 As Double
        Dim i, j, m, n As Integer
        Dim x(0, 0) As Double
        Dim t As Double
        Dim k As Integer
        Dim up0 As Double
        Try
            down0 = CDbl(down)
            up0 = CDbl(up)
            ' Reversed bounds are swapped, so the argument order does not matter.
            If down0 > up0 Then
                t = up0
                up0 = down0
                down0 = t
            End If
            k = CInt(Type_)
        Catch ex As Exception
            DispContant(ex.Message)
            Exit Sub
        End Try
        i = GetMathIndex(a)
        If i = -1 Then
            Try
                x(0, 0) = CDbl(a)
            Catch ex As Exception
                DispContant("无法识别的数据:" & a)
                Exit Sub
            End Try
            ' A plain number is handled as a 1×1 matrix, with both last indexes at 0.
            m = 0
            n = 0
        Else
            m = Math1(i).m
            n = Math1(i).K1.Length \ m - 1
            m -= 1
            Math1(i).GetK(x)
        End If
        If k = 0 Then
            For i = 0 To m
                For j = 0 To n
                    If x(i, j) < down0 Or x(i, j) > up0 Then
                        x(i, j) = 0
                    Else
                        x(i, j) = 1
                    End If
                Next
            Next
        Else
            For i = 0 To m
                For j = 0 To n
                    If x(i, j) < down0 Or x(i, j) > up0 Then
                        x(i, j) = 0
                    End If
                Next
            Next
        End If
        i = MathIndex(name_)
        m += 1
        Math1(i).m = CShort(m)
        Math1(i).SetK(x)
        显示矩阵(x, m, i)
    End Sub

    ''' <summary>
    ''' Runs a user VB function from file. It builds a Main that calls FunctionName with converted
    ''' arguments, then stores a comma and line formatted result as a matrix, or else as text. Path_
    ''' is ByRef and is reused for file text, fragments and the result, so the caller's variable is
    ''' overwritten.
    ''' </summary>
    Private Function RunDefineFunctionVBNET(ByVal name_ As String, ByVal FunctionName As String, ByVal Parameters() As String, ByRef Path_ As String) As Boolean
        ' The generated wrapper is itself named Main, so a user function with that name is
        ' refused.
        If FunctionName = "main" Then
            DispContant("程序禁止使用main作为函数名称")
        Else
            ' The whole file is lowercased before it is used as the prefix of the generated
            ' source.
            Path_ = My.Computer.FileSystem.ReadAllText(Path_, Encoding.Default).ToLower()
            Dim sk As String = Path_ & vbCrLf & "Public Function Main() As String"
            Dim call_ As String = FunctionName & "("
            Dim i, k, j, g, m, n As Integer
            Dim lines(), cols() As String
            Dim x(,) As Double
            For g = 0 To Parameters.Length - 1
                k = GetMathIndex(Parameters(g))
                If k <> -1 Then
                    m = Math1(k).m
                    n = Math1(k).K1.Length \ m - 1
                    m -= 1
                    ' A matrix argument becomes a Double(,) array literal named sk0, sk1 and so on
                    ' by position, and that name is passed in the call.
                    Path_ = "Dim sk" & g.ToString() & "(,) As Double={"
                    For i = 0 To m
                        Path_ &= "{"
                        For j = 0 To n - 1
                            Path_ &= Math1(k).K1(i, j).ToString() & ","
                        Next
                        Path_ &= Math1(k).K1(i, n).ToString() & "}"
                        If i < m Then
                            Path_ &= ","
                        End If
                    Next
                    Path_ &= "}"
                    sk &= vbCrLf & Run_Function.GetShortFunctionExpress(Path_)
                    call_ &= "sk" & g.ToString()
                Else
                    k = GetSymIndex(Parameters(g))
                    If k <> -1 Then
                        ' A text variable is passed as a string literal, with embedded quotes
                        ' doubled.
                        Path_ = """" & SymsMath(1, k).Replace("""", """""") & """"
                        call_ &= Run_Function.GetShortFunctionExpress(Path_)
                    Else
                        ' Anything else is pasted into the call as raw source.
                        call_ &= Parameters(g)
                    End If
                End If
                If g < Parameters.Length - 1 Then
                    call_ &= ","
                End If
            Next
            call_ &= ")"
            sk &= vbCrLf & "Dim skret As Object=" & call_
            ' Arrays return rows joined by CRLF and columns by commas, numbers return CStr, and
            ' anything else is returned as is.
            sk &= vbCrLf & "If IsNumeric(skret) Or IsArray(skret)"
            sk &= vbCrLf & "If IsArray(skret)"
            sk &= vbCrLf & "Dim sk_i,sk_j,sk_m,sk_n As Integer"
            sk &= vbCrLf & "sk_m=skret.GetLength(0)"
            sk &= vbCrLf & "sk_n=skret.Length\sk_m-1"
            sk &= vbCrLf & "sk_m-=1"
            sk &= vbCrLf & "Dim sk_s As String"
            sk &= vbCrLf & "For sk_i=0 to sk_m"
            sk &= vbCrLf & "For sk_j=0 to sk_n-1"
            sk &= vbCrLf & "sk_s+=Cstr(skret(sk_i,sk_j))+"","""
            sk &= vbCrLf & "Next"
            sk &= vbCrLf & "sk_s+=Cstr(skret(sk_i,sk_n))"
            sk &= vbCrLf & "If sk_i<sk_m "
            sk &= vbCrLf & "sk_s+=vbCrLf"
            sk &= vbCrLf & "end if"
            sk &= vbCrLf & "Next"
            sk &= vbCrLf & "Return sk_s"
            sk &= vbCrLf & "Else"
            sk &= vbCrLf & "Return Cstr(skret)"
            sk &= vbCrLf & "End If"
            sk &= vbCrLf & "Else"
            sk &= vbCrLf & "Return skret"
            sk &= vbCrLf & "End If"
            sk &= vbCrLf & "End Function"
            Path_ = RunCode(sk)
            If Path_ <> "" Then
                Try
                    ' The column count comes from the first line. Any conversion failure falls
                    ' through to storing the raw text as a text variable.
                    lines = Path_.Split(ControlChars.Cr)
                    m = lines.Length - 1
                    n = lines(0).Split(","c).Count() - 1
                    ReDim cols(0)
                    ReDim x(m, n)
                    For i = 0 To m
                        cols = lines(i).Split(","c)
                        For j = 0 To n
                            x(i, j) = CDbl(cols(j))
                        Next
                    Next
                    i = MathIndex(name_)
                    m += 1
                    Math1(i).m = CShort(m)
                    Math1(i).K1 = x
                    显示矩阵(x, m, i)
                    Return True
                Catch ex As Exception
                End Try
                i = SymIndex(name_)
                SymsMath(1, i) = Path_
                DispSyms(i)
            End If
        End If
        ' Returns True in every case once the VBNET path is taken.
        Return True
    End Function

    ''' <summary>
    ''' Looks in DefineFunction\Matrix\&lt;name&gt;.txt first, then VBNET\&lt;name&gt;.txt, then
    ''' VBNET\&lt;name&gt;.vb. It returns False only when none of these exists.
    ''' </summary>
    Public Function RunDefineFunctions(ByVal name_ As String, ByVal FunctionName As String, ByVal var() As String) As Boolean
        Dim Path_ As String = ApplicationDirectoryName & "DefineFunction\"
        Dim File_ As String = Path_ & "Matrix\" & FunctionName & ".txt"
        If My.Computer.FileSystem.FileExists(File_) Then
            Path_ = My.Computer.FileSystem.ReadAllText(File_, Encoding.Default).ToLower()
            Path_ = StrConvSK(Path_)
            If Path_.StartsWith("var=") Then
                ' i is the index just before the line feed, and a carriage return there is dropped,
                ' so LF and CRLF line ends both work. For "var=a,b" plus CRLF, the line feed is at
                ' 8 and i=7. Mid(...,5,4) gives "a,b" and the CR, and the body starts at index 9.
                ' With no line feed, i is -2 and the header stays in the script.
                Dim i As Integer = Path_.IndexOf(ControlChars.Lf) - 1
                If i > 1 Then
                    File_ = Mid(Path_, 5, i - 3).Replace(" ", "").Replace(vbCr, "")
                    i += 2
                    Path_ = Mid(Path_, i + 1, Path_.Length - i)
                    Dim vars() As String
                    vars = File_.Split(","c)
                    ' The number of arguments must equal the number of names declared in the var=
                    ' header.
                    If vars.Length <> var.Length Then
                        DispContant("自定义函数接收的参数个数为:" & vars.Length.ToString())
                        Return True
                    End If
                    i = vars.Length
                    Do While i > 0
                        i -= 1
                        If vars(i) = "" Then
                            DispContant("自定义函数定义的参数名称不符合规范")
                            Return True
                        End If
                    Loop
                    ' Names are replaced from last to first as whole words. Argument text inserted
                    ' for a later name can therefore still be replaced by an earlier name.
                    i = vars.Length
                    Do While i > 0
                        i -= 1
                        File_ = var(i)
                        Path_ = RegReplace(Path_, "\b" & vars(i) & "\b", var(i))
                    Loop
                End If
            End If
            ' The substituted script is written to a temporary file for RunMyCode_, and the file
            ' is deleted afterwards.
            File_ = System.IO.Path.GetTempFileName()
            My.Computer.FileSystem.WriteAllText(File_, Path_, False)
            RunMyCode_(File_, False, Nothing)
            My.Computer.FileSystem.DeleteFile(File_)
            Return True
        End If
        File_ = Path_ & "VBNET\" & FunctionName & ".txt"
        If My.Computer.FileSystem.FileExists(File_) Then
            Return RunDefineFunctionVBNET(name_, FunctionName, var, File_)
        End If
        File_ = Path_ & "VBNET\" & FunctionName & ".vb"
        Return My.Computer.FileSystem.FileExists(File_) AndAlso RunDefineFunctionVBNET(name_, FunctionName, var, File_)
    End Function

    ''' <summary>
    ''' Resolves f if it names a text variable, solves with Steffensen's method, and gives a
    ''' non-empty result to RunComment3 under name_.
    ''' </summary>
    Private Sub SolveRootSteffensen(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal error_ As String, ByVal loopn As String, ByVal name_ As String)
        Dim i As Integer
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        f = Run_Function.SolveRootSteffensen(f, x, x0, error_, loopn)
        If f <> "" Then
            RunComment3(f, name_)
        Else
            DispContant("请仔细检查你的输入是否有误")
        End If
    End Sub

    ''' <summary>
    ''' Newton solve with the same resolution, and an empty result is treated as failure.
    ''' </summary>
    Private Sub SolveRootNewton(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal error_ As String, ByVal loopn As String, ByVal loopk As String, ByVal name_ As String)
        Dim i As Integer
        i = GetSymIndex(f)
        If i <> -1 Then f = SymsMath(1, i)

        f = Run_Function.SolveRootNewton(f, x, x0, error_, loopn, loopk)
        If f = "" Then
            DispContant("执行出错,请仔细检查你的表达式是否有误")
        Else
            RunComment3(f, name_)
        End If
    End Sub

    ''' <summary>
    ''' Checks each expression, resolving text variable names first, and stores lines of the form
    ''' True=expr or False=expr as text variable name_. The list is walked from last to first, so
    ''' arguments {p,q} produce the q line first.
    ''' </summary>
    Private Sub ExpressIsOK(ByVal ar() As String, ByVal name_ As String)
        Dim i, j As Integer
        Dim s As String = ""
        i = ar.Length
        Do While i > 0
            i -= 1
            j = GetSymIndex(ar(i))
            If j >= 0 Then ar(i) = SymsMath(1, j)
            If Run_Function.SimpleIsOK(ar(i)) Then
                s &= "True="
            Else
                s &= "False="
            End If
            s &= ar(i) & vbCrLf
        Loop
        i = SymIndex(name_)
        SymsMath(0, i) = name_
        SymsMath(1, i) = s
        DispSyms(i)
    End Sub

    ''' <summary>
    ''' Accepts a matrix variable or a plain number, with i as the row count, and stores the mapped
    ''' values with the same shape. Note that up is passed before down to the mapping routines.
    ''' </summary>
    Private Sub ValueMapping(ByVal a As String, ByVal down_ As String, ByVal up_ As String, ByVal name_ As String, ByRef Type_ As Short)
        Dim down0, up0 As Double
        Dim i, k As Integer
        Dim x(0, 0) As Double
        k = GetMathIndex(a)
        If k = -1 Then
            Try
                x(0, 0) = CDbl(a)
            Catch ex As Exception
                DispContant("参数" & a & "无法识别")
                Exit Sub
            End Try
            i = 1
        Else
            Math1(k).GetK(x)
            i = Math1(k).m
        End If
        Try
            up0 = CDbl(up_)
            down0 = CDbl(down_)
        Catch ex As Exception
            DispContant(ex.Message)
            Exit Sub
        End Try
        ' Type_ 0 maps the whole matrix, −1 maps column by column, and any other value maps row by
        ' row.
        If Type_ = 0 Then
            Run_Function.Math_Matrix_ValueMapping(x, i, up0, down0)
        ElseIf Type_ = -1 Then
            Run_Function.Math_Matrix_ValueMappingCol(x, i, up0, down0)
        Else
            Run_Function.Math_Matrix_ValueMappingRow(x, i, up0, down0)
        End If
        k = MathIndex(name_)
        Math1(k).m = CShort(i)
        Math1(k).SetK(x)
        显示矩阵(x, i, k)
    End Sub

    ''' <summary>
    ''' Only the first dropped path is used. Drops that are not file lists, or paths that do not
    ''' exist, are ignored without a message.
    ''' </summary>
    Private Sub FormNumber_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        Dim FilePath As String
        Try
            FilePath = CStr(e.Data.GetData(DataFormats.FileDrop)(0))
            If Not My.Computer.FileSystem.FileExists(FilePath) Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try
        ImportData({Nothing, FilePath}, Button_Express.Enabled, "")
    End Sub

End Class
