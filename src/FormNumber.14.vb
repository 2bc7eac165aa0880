' Plots symbolic functions and works on polynomials held either as symbols in SymsMath (row 0
' holds names, row 1 holds expression text) or as one-row coefficient matrices in Math1, with the
' highest power first. For plotting, the code writes Visual Basic source that evaluates each
' expression over an x vector, runs it through RunCode, and wraps the comma-separated results in
' Matrix objects. A plot form then receives these matrices and is stored in ObjForma, and a 24 ms
' timer with the TimerTick handler is started. The polynomial routines strip leading zero
' coefficients, call Run_Function routines such as Math_Matrix_PolyRoots, PolyFactor or PolyMod,
' and format the results as text with PolyShow or PolyFactorShow. The text goes to DispContant, or
' is written back into SymsMath and shown with DispSyms. The random matrix builders and Bulid fill
' ByRef arrays and report success or size through their return value.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic

Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Resources

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ' <summary>
    ' 指向用的窗体
    ' </summary>

    '转义函数,解决正则表达式的replace函数中，替换\的问题(它会将\label=>linecode, \?\?label=>?label)
    ''' <summary>
    ''' 符号函数的绘制，尤其对绘制多个函数进行设定x的范围
    ''' </summary>
    ''' <param name="fs">函数符号连接,用","分开</param>
    ''' <param name="typ_">绘图函数名.如subplot等.</param>
    Private Sub PlotSym(ByVal fs As String, ByVal typ_ As String)
        '将符号用","进行分离
        Dim temp() As String = fs.Split(",")
        ' k walks the names from last to first; loc(k) gets each name's column in SymsMath, or -1
        ' when the last name is no symbol and may therefore name an x matrix.
        Dim k As Integer = temp.Length - 1
        Dim loc(k) As Integer
        Dim i, j As Integer, lineCount As Short
        '将符号对应的编号得到
        While k >= 0
            ' The search runs down to column 1 and never compares column 0, so finishing with i =
            ' 0 means the name was not found.
            i = SymsMath.Length \ 2 - 1
            Do While i > 0
                If SymsMath(0, i) = temp(k) Then
                    loc(k) = i : Exit Do
                End If
                i = i - 1
            Loop
            If i = 0 Then
                ' Only the last name may fail the symbol lookup; any earlier unknown name aborts
                ' with the usage message.
                If k = temp.Length - 1 Then
                    loc(k) = -1
                Else
                    DispContant("本函数使用出错.请使用help(" + typ_ + ")命令进行详细查询其用法") : Return
                End If
            End If
            k = k - 1
        End While
        '将x和y轴得到.创建它们的矩阵
        Dim temp1(,) As Double
        k = temp.Length - 1
        ReDim temp1(0, 0)
        ' The last name is an x matrix: its elements, read row by row, become the x values, so a
        ' 2×3 matrix gives 6 points.
        If loc(k) = -1 Then
            i = Math1.Length - 1
            While i >= 0
                If Math1(i).Name = temp(k) Then Exit While
                i = i - 1
            End While
            If i = -1 Then
                DispContant("本函数使用出错.请使用help(" + typ_ + ")命令进行详细查询其用法") : Return
            Else '得到矩阵的数据
                Dim n As Integer, m As Integer, Ks(,) As Double
                ReDim Ks(0, 0)
                Math1(i).GetK(Ks)
                ' n is the last column index, derived from the total element count divided by the
                ' row count m.
                m = Math1(i).m : n = Ks.Length \ m - 1
                m = m - 1 : ReDim temp1(0, Ks.Length - 1)
                k = 0
                For i = 0 To m
                    For j = 0 To n
                        temp1(0, k) = Ks(i, j) : k = k + 1
                    Next
                Next
            End If
            ' Drops the x-matrix name, so k now indexes only the function names.
            k = temp.Length - 2 '设置名字的个数
        Else
            ' Without an x matrix, x runs over the 21 integers from -10 to 10, and every name is
            ' treated as a function.
            ReDim temp1(0, 20) '默认为x的值为-10-10
            For i = 0 To 20
                temp1(0, i) = -10 + i
            Next
        End If
        'build_string函数的构成
        Dim RetStr As String, RetStr1() As String, Ret1(,) As Double
        ' The generated Main declares x as an array literal, evaluates the placeholder f1 at each
        ' x(i), and returns the values joined by commas after cutting the trailing comma.
        RetStr = "Public Function Main() As String" + vbCrLf
        RetStr += "Dim x() as double={"
        i = temp1.Length - 1
        lineCount = 0
        For j = 0 To i - 1
            RetStr += temp1(0, j).ToString + ","
            ' lineCount reaches 13 after 13 values, so a " _" continuation follows every 14th
            ' value.
            If lineCount > 12 Then
                lineCount = 0 : RetStr += " _" + vbCrLf
            Else
                lineCount += 1
            End If
        Next
        RetStr += temp1(0, i).ToString + "}"
        ' n is the last index of x and becomes the upper bound of the generated For loop.
        RetStr += vbCrLf + "Dim n as integer=" + i.ToString
        RetStr += vbCrLf + "Dim s As String=" + Chr(34) + Chr(34)
        RetStr += vbCrLf + "Dim temp as double"
        RetStr += vbCrLf + "Dim i as integer"
        RetStr += vbCrLf + "For i=0 to n"
        RetStr += vbCrLf + "temp=f1"
        RetStr += vbCrLf + "s+=temp.ToString+" + Chr(34) + "," + Chr(34)
        RetStr += vbCrLf + "next"
        RetStr += vbCrLf + "s=mid(s,1,s.length-1)"
        RetStr += vbCrLf + "return s"
        RetStr += vbCrLf + "End Function"

        ReDim Ret1(0, temp1.Length - 1)
        Dim refC(k) As Matrix
        ' \bx\b matches only a standalone x, so names such as exp or max keep their letter while
        ' each variable x becomes x(i) through regf.
        Dim pattern As Regex = New Regex("\bx\b")
        For i = 0 To k
            temp(i) = pattern.Replace(SymsMath(1, loc(i)), AddressOf regf)
            temp(i) = SplitLongExpression(temp(i)) '分为80一行
            temp(i) = RetStr.Replace("f1", temp(i))
            ' An empty string from RunCode ends the method without creating any plot.
            temp(i) = RunCode(temp(i))
            If temp(i) = "" Then Exit Sub

            ' The result has one value per x, parsed in order into the single row of Ret1.
            RetStr1 = temp(i).Split(",")
            For j = 0 To temp1.Length - 1
                Ret1(0, j) = CDbl(RetStr1(j))
            Next
            refC(i) = New Matrix
            refC(i).m = 1
            refC(i).SetK(Ret1)
            refC(i).Name = "y" + i.ToString
        Next
        ' Each function gets its own x matrix, x0, x1 and so on, built from the same x values so
        ' it pairs with y0, y1.
        Dim RefA(k) As Matrix
        For i = 0 To k
            RefA(i) = New Matrix
            RefA(i).m = 1
            RefA(i).SetK(temp1)
            RefA(i).Name = "x" + i.ToString
        Next
        ' Obja is typed Object, so Number, x, y and xyName are resolved late, which Option Strict
        ' Off permits.
        Dim Obja As Object = New FormFPlot()
        If typ_ = "fplot" Then
            Obja.Number = True
        ElseIf typ_ = "subplot" Then
            Obja.Number = False
        End If
        ReDim RetStr1(k)
        For i = 0 To k
            ' The plot names are the expression texts of the symbols, not the symbol names.
            RetStr1(i) = SymsMath(1, loc(i))
        Next
        ' plot and plotpolar go to FormPlot, with IsPlotLine True only for plot; every other type
        ' goes to FormFPlot.
        If typ_ = "plot" Or typ_ = "plotpolar" Then
            Dim Obja1 As New FormPlot()
            Obja1.Matrix_x = RefA : Obja1.Matrix_y = refC
            Obja1.PlotName = RetStr1
            If typ_ = "plot" Then Obja1.IsPlotLine = True Else Obja1.IsPlotLine = False
            Dim Timer1 As New System.Windows.Forms.Timer()
            ' The form is not shown here; it is stored in ObjForma and the timer is started with
            ' TimerTick as its handler.
            Timer1.Interval = 24 : ObjForma = Obja1
            AddHandler Timer1.Tick, AddressOf TimerTick
            Timer1.Enabled = True
        Else
            Obja.x = RefA
            Obja.y = refC
            Obja.xyName = RetStr1
            Dim Timer1 As New System.Windows.Forms.Timer()
            Timer1.Interval = 24 : ObjForma = Obja
            AddHandler Timer1.Tick, AddressOf TimerTick
            Timer1.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Regex evaluator for PlotSym: every match is replaced by x(i), the array element of the
    ''' generated loop.
    ''' </summary>
    Private Function regf(ByVal temp As Match) As String
        Return "x(i)"
    End Function
    ''' <summary>
    ''' Returns False and leaves Ret untouched when n &lt; 1, h &lt; 0 or the band is wider than the
    ''' matrix (2h+1 &gt; n); for example, n = 5 allows h up to 2.
    ''' </summary>
    Private Function BandSymMatrix(ByVal n As Integer, ByVal h As Integer, ByVal MaxNumber As Double, ByRef Ret(,) As Double) As Boolean
        Dim i, j, k As Integer
        If n < 1 Or h < 0 Or 2 * h + 1 > n Then Return False
        n -= 1
        ReDim Ret(n, n)
        Dim t As Random = New Random()
        For i = 0 To n
            '对角线上的元素
            Ret(i, i) = t.NextDouble() * MaxNumber
            ' Fills up to h entries right of the diagonal and mirrors each one, keeping the matrix
            ' symmetric; in the last rows j passes n and the loop stops early. Values come from
            ' NextDouble scaled to [0, MaxNumber).
            For k = 1 To h      '线对角线上的元素，共h条线
                j = k + i
                If j > n Then Exit For
                Ret(i, j) = t.NextDouble() * MaxNumber
                Ret(j, i) = Ret(i, j)
            Next
        Next i
        Return True
    End Function
    ''' <summary>
    ''' Builds an n×n random triangular matrix: the upper case fills j ≥ i, the lower case fills j ≤
    ''' i, and all other entries stay 0 from ReDim.
    ''' </summary>
    Private Sub RandTriangular(ByVal n As Integer, ByVal MaxNumber As Double, ByVal isupper As Boolean, ByRef Ret(,) As Double)
        Dim i, j As Integer
        n -= 1
        ReDim Ret(n, n)
        Dim t As Random = New Random()
        If isupper Then
            For i = 0 To n
                For j = i To n
                    Ret(i, j) = t.NextDouble() * MaxNumber
                Next j
            Next i
        Else
            For i = 0 To n
                For j = i To 0 Step -1
                    Ret(i, j) = t.NextDouble() * MaxNumber
                Next j
            Next i
        End If
    End Sub

    ''' <summary>
    ''' comment names either a symbol, parsed in variable x by PolyGetMatrixFromSym, or a one-row
    ''' coefficient matrix. IsType2 True routes to PolyRoots_1 and False to PolyRoots_2, and both
    ''' store their result in the symbol name_.
    ''' </summary>
    Private Sub PolyRoots(ByVal comment As String, ByVal x As String, ByVal IsType2 As Boolean, ByVal name_ As String)
        Dim A(,) As Double, i As Integer

        ReDim A(0, 0)
        i = GetSymIndex(comment)
        If i = -1 Then
            i = GetMathIndex(comment)
            If i = -1 Then DispContant("无法识别的变量:" + comment) : Return
            If Math1(i).m <> 1 Then DispContant("本函数支持的多项式系数矩阵必须是行数为1的矩阵.") : Return
            Math1(i).GetK(A)
            ' Leading zeros are removed so A(0,0) is the true leading coefficient that later steps
            ' divide by; [0,0,1,-2] becomes [1,-2]. An all-zero row shrinks to a single 0.
            If A(0, 0) = 0 Then
                Dim B() As Double
                i = A.Length - 1 : ReDim B(i)
                For i = 0 To B.Length - 1
                    B(i) = A(0, i)
                Next
                Do While B(0) = 0
                    If B.Length = 1 Then Exit Do
                    For i = 0 To B.Length - 1 - 1
                        B(i) = B(i + 1)
                    Next
                    i = B.Length - 2
                    ReDim Preserve B(i)
                Loop
                i = B.Length - 1 : ReDim A(0, i)
                Do While i >= 0
                    A(0, i) = B(i)
                    i = i - 1
                Loop
            End If
        Else
            comment = SymsMath(1, i).Replace(" ", "")
            If Not PolyGetMatrixFromSym(comment, x, A) Then DispContant("错误的多项式") : Return
        End If
        If IsType2 Then
            PolyRoots_1(A, name_)
        Else
            PolyRoots_2(A, name_)
        End If
    End Sub
    Private Sub PolyRoots_1(ByVal A(,) As Double, ByVal name_ As String)
        Dim rStr As String, constV As Double, i As Integer, t As Short
        i = A.Length : rStr = ""

        ' Constant and linear cases are written directly: [2,-4] gives "(2*x-4)" and [2,0] gives
        ' "(2*x)".
        If i = 1 Then
            rStr = A(0, 0).ToString
        ElseIf i = 2 Then
            rStr = "(" + A(0, 0).ToString + "*x"
            If A(0, 1) < 0 Then
                rStr += A(0, 1).ToString
            ElseIf A(0, 1) > 0 Then
                rStr += "+" + A(0, 1).ToString
            End If
            rStr += ")"
        Else
            ' Dividing from the last index down to 1 keeps A(0,0) unchanged for every division; it
            ' is then saved in constV and replaced by 1.
            Do While i > 1
                i -= 1
                '规范化, 保证首项系数为1
                A(0, i) /= A(0, 0)
            Loop
            constV = A(0, 0) : A(0, 0) = 1
            Dim mult(,), iComple(,) As Double
            ReDim mult(0, 0)
            ReDim iComple(0, 0)
            ' t selects which outputs are read: 1 or 0 reads mult, -1 or 0 reads iComple. Any
            ' other value leaves rStr empty and reports an error.
            t = Run_Function.Math_Matrix_PolyRoots(A, mult, iComple)
            If t = 1 Or t = 0 Then
                ' Row 0 of mult is the constant r of a factor (x+r) and row 1 is its power;
                ' iComple holds p, q and the power of (x^2+p*x+q). Prepending keeps the column
                ' order.
                i = mult.Length \ 2
                Do While i > 0
                    i -= 1 : rStr = "(x+" + mult(0, i).ToString + ")^" + mult(1, i).ToString + "*" + rStr
                Loop

            End If
            If t = -1 Or t = 0 Then
                i = iComple.Length \ 3
                Do While i > 0
                    i -= 1
                    rStr = "(x^2+" + iComple(0, i).ToString + "*x+" + iComple(1, i).ToString + ")^" + iComple(2, i).ToString + "*" + rStr
                Loop

            End If
            If rStr = "" Then DispContant("运算出错,请采用polyroots2函数进行求解.") : Return
            ' As an example, "(x+-2)^1*" becomes "(x-2)*"; Mid then cuts the trailing "*", and
            ' constV is prefixed when it is not 1.
            rStr = rStr.Replace("+-", "-")
            rStr = rStr.Replace("^1*", "*")
            rStr = rStr.Replace("+1*", "+")
            rStr = rStr.Replace("-1*", "-")
            rStr = rStr.Replace("-0)", ")") : rStr = rStr.Replace("+0)", ")")
            rStr = rStr.Replace("-0*x", "") : rStr = rStr.Replace("+0*x", "")
            rStr = Mid(rStr, 1, rStr.Length - 1)
            If constV <> 1 Then rStr = constV.ToString + "*" + rStr
            i = mult.Length - 1
        End If
        '放入符号中
        i = SymIndex(name_) : SymsMath(1, i) = rStr : DispSyms(i)
    End Sub
    Private Sub PolyRoots_2(ByVal A(,) As Double, ByVal name_ As String)
        Dim rStr As String, i As Integer
        i = A.Length : rStr = ""
        If i = 1 Then
            rStr = A(0, 0).ToString
        ElseIf i = 2 Then
            rStr = "(" + A(0, 0).ToString + "*x"
            If A(0, 1) < 0 Then
                rStr += A(0, 1).ToString
            ElseIf A(0, 1) > 0 Then
                rStr += "+" + A(0, 1).ToString
            End If
            rStr += ")"
        Else
            Do While i > 1
                i -= 1
                '规范化, 保证首项系数为1
                A(0, i) /= A(0, 0)
            Loop

            i = A.Length - 2
            ' The matrix is degree×degree: the first row takes the normalized coefficients after
            ' the leading one, with signs alternating starting from +, and the subdiagonal is set
            ' to 1.
            Dim Comanion(i, i) As Double, k As Integer, flag As Boolean
            flag = True
            For k = 0 To i
                If flag Then
                    Comanion(0, k) = A(0, k + 1) : flag = False
                Else
                    flag = True : Comanion(0, k) = -A(0, k + 1)
                End If
                If k < i Then Comanion(k + 1, k) = 1
            Next
            Dim dc(,) As Double
            ReDim dc(0, 0)
            ' dc comes back with one row per root, and Polyroots2_Call reads it as column 0 and
            ' column 1 pairs.
            If Run_Function.Math_Matrix_EigenValue(Comanion, A.Length - 1, 400, 5, dc, True) Then
                rStr = Polyroots2_Call(dc)
                ' A(0,0) was never divided, so it is still the original leading coefficient; a
                ' value of -1 adds only a minus sign.
                If A(0, 0) = -1 Then
                    rStr = "-" + rStr
                ElseIf A(0, 0) <> 1 Then
                    rStr = A(0, 0).ToString + "*" + rStr
                End If
            Else
                DispContant("执行失败请使用polyroots2函数进行尝试.") : Return
            End If
        End If
        i = SymIndex(name_) : SymsMath(1, i) = rStr : DispSyms(i)
    End Sub
    Private Function Polyroots2_Call(ByVal a(,) As Double) As String
        Dim rStr As String, i, j, k As Integer, m As Double, t As Double
        ' i counts the rows still unused, since a has two columns.
        rStr = "" : i = a.Length / 2
        Do While i > 0
            ' A row with zero in column 1, or the last row left, gives the linear factor
            ' (x+a(0,0)); later rows then shift up.
            If a(0, 1) = 0 Or i = 1 Then
                rStr = "(x+" + a(0, 0).ToString + ")*" + rStr
                For j = 1 To i - 1
                    a(j - 1, 0) = a(j, 0) : a(j - 1, 1) = a(j, 1)
                Next j
                i -= 1
            Else
                ' Otherwise the code finds the row k in 1..i-1 whose squared distance to (a(0,0),
                ' -a(0,1)) is smallest. For example, rows (2,3) and (2,-3) give distance 0, so k =
                ' 1, m = 4, t = 2*2-3*(-3) = 13, and the factor is "(x^2+4*x+13)".
                m = a(0, 0) - a(1, 0) : m *= m
                k = 1 : m += (a(0, 1) + a(1, 1)) * (a(0, 1) + a(1, 1))
                For j = 2 To i - 1
                    t = a(0, 0) - a(j, 0) : t *= t
                    t += (a(0, 1) + a(j, 1)) * (a(0, 1) + a(j, 1))
                    If t < m Then m = t : k = j
                Next
                t = a(0, 0) * a(k, 0) - a(0, 1) * a(k, 1) : m = a(0, 0) + a(k, 0)
                rStr = "(x^2+" + m.ToString + "*x+" + t.ToString + ")*" + rStr
                ' Row k is removed first and then row 0, so two rows are consumed and i drops by
                ' 2.
                For j = k + 1 To i - 1
                    a(j - 1, 0) = a(j, 0) : a(j - 1, 1) = a(j, 1)
                Next j
                i -= 1
                For j = 1 To i - 1
                    a(j - 1, 0) = a(j, 0) : a(j - 1, 1) = a(j, 1)
                Next j
                i -= 1
            End If
        Loop
        rStr = rStr.Replace("+-", "-")
        rStr = Mid(rStr, 1, rStr.Length - 1)
        Return rStr
    End Function
    ''' <summary>
    ''' m must be 1. Leading zeros are shifted out, which writes into the caller's array, and ReDim
    ''' Preserve then shortens only the local copy. Type 1 returns the factor count, other types
    ''' return the coefficient count, and 0 signals an error.
    ''' </summary>
    Private Function PolyType1(ByVal A(,) As Double, ByVal m As Integer, ByVal Name As String, ByVal PolyType As Short, ByRef Ret(,) As Double) As Integer
        If m <> 1 Then DispContant("多项式只支持1*n的矩阵") : Return 0
        Dim i, j As Integer, RStr As String
        m = A.Length : i = 0
        Do While i < m
            If A(0, i) <> 0 Then Exit Do
            i += 1
        Loop
        If i = m Then DispContant("全0多项式用此函数进行计算,豪无意义.") : Return 0
        If i <> 0 Then
            j = i
            Do While i < m
                A(0, i - j) = A(0, i) : i += 1
            Loop

            ' [0,0,3,1] becomes [3,1,3,1] and is then cut to [3,1], with m = 2.
            m -= j : ReDim Preserve A(0, m - 1)

        End If
        'A中存放的是连续的数值
        RStr = Name + "=" : RStr += PolyShow(A, m) + vbCrLf
        If PolyType = 1 Then '分解不能是复数域的,只能是实数域的.
            '分解成1次,2次的多项式.
            m = Run_Function.Math_Matrix_PolyFactor(A, m, Ret)
            If m = 0 Then DispContant("运算出错.") : Return 0
            RStr += "=" + PolyFactorShow(Ret, m)
        ElseIf PolyType = 2 Then
        End If
        DispContant(RStr) : Return m
    End Function
    ''' <summary>
    ''' Ret rows hold the x^2 coefficient, x coefficient, constant and power. Equal factors are
    ''' merged by adding their powers, and Ret and m are rewritten ByRef when the list shrinks.
    ''' </summary>
    Private Function PolyFactorShow(ByRef Ret(,) As Double, ByRef m As Integer) As String
        Dim RStr As String, i, j, k As Integer
        Dim temp(m - 1, 3) As Double: i = 0 : k = 0
        Do While i < m
            If Ret(i, 3) <> 0 Then
                For j = i + 1 To m - 1
                    ' A duplicate's power is zeroed so the outer loop skips it; rows with power 0
                    ' are never copied.
                    If Ret(j, 3) <> 0 AndAlso Ret(i, 2) = Ret(j, 2) AndAlso Ret(i, 1) = Ret(j, 1) AndAlso Ret(i, 0) = Ret(j, 0) Then _
                        Ret(i, 3) += Ret(j, 3) : Ret(j, 3) = 0
                Next
                temp(k, 0) = Ret(i, 0) : temp(k, 1) = Ret(i, 1) : temp(k, 2) = Ret(i, 2)
                temp(k, 3) = Ret(i, 3) : k += 1
            End If
            i += 1
        Loop
        'k+1为重复后的多项式的个数
        If k < m Then
            m = k : k -= 1
            ReDim Ret(k, 3)
            For i = 0 To k
                Ret(i, 0) = temp(i, 0) : Ret(i, 1) = temp(i, 1)
                Ret(i, 2) = temp(i, 2) : Ret(i, 3) = temp(i, 3)
            Next
        Else
            k = m - 1
        End If
        RStr = "" : i = 0
        Do While i <= k
            RStr += "("
            ' Row (0,1,-2,2) prints "(1x+-2)^2", which becomes "(x-2)^2" after the replacements; a
            ' zero constant cuts the trailing "+" instead.
            If Ret(i, 0) <> 0 Then RStr += Ret(i, 0).ToString + "x^2+"
            If Ret(i, 1) <> 0 Then RStr += Ret(i, 1).ToString + "x+"
            If Ret(i, 2) <> 0 Then RStr += Ret(i, 2).ToString Else RStr = Mid(RStr, 1, RStr.Length - 1)
            RStr += ")"
            If Ret(i, 3) <> 1 Then RStr += "^" + Ret(i, 3).ToString
            i += 1 : RStr += "*"
        Loop
        RStr = Mid(RStr, 1, RStr.Length - 1) : RStr = RStr.Replace("+-", "-")
        RStr = RStr.Replace("(1x", "(x") : RStr = RStr.Replace("(-1x", "(-x")
        Return RStr
    End Function
    ''' <summary>
    ''' Walks from the last coefficient (power 0) toward A(0,0), prepending signed terms and
    ''' skipping zeros. [1,-3,2] builds "+1*x^2-3*x^1+2*x^0", which tidies to "x^2-3*x+2". Only the
    ''' first Size1 entries are read.
    ''' </summary>
    Private Function PolyShow(ByVal A(,) As Double, ByVal Size1 As Integer) As String
        Dim rStr As String, n As Integer
        rStr = ""
        n = 0
        Do While Size1 > 0
            Size1 -= 1
            If A(0, Size1) > 0 Then
                rStr = "+" + A(0, Size1).ToString + "*x^" + n.ToString + rStr
            ElseIf A(0, Size1) < 0 Then
                rStr = A(0, Size1).ToString + "*x^" + n.ToString + rStr
            End If
            n += 1
        Loop
        rStr = rStr.Replace("*x^0", "") : rStr = rStr.Replace("+1*x", "+x")
        rStr = rStr.Replace("-1*x", "-x") : rStr = rStr.Replace("x^1+", "x+")
        rStr = rStr.Replace("x^1-", "x-")
        If rStr.StartsWith("+") Then rStr = Mid(rStr, 2, rStr.Length - 1)
        ' A trailing "x^1" loses its "^1", and a result with no terms becomes "0".
        If rStr.EndsWith("x^1") Then rStr = Mid(rStr, 1, rStr.Length - 2)
        If rStr = "" Then rStr = "0"
        Return rStr
    End Function
    ''' <summary>
    ''' Code 1 calls PolyMod (label "%"), 2 calls PolyDiv ("/"), 3 calls PolyMul ("*"), 4 calls
    ''' PolyGCF ("(A,B)"), 5 calls PolyAddandSub with False ("-") and 6 with True ("+"). Returns 1
    ''' after display and 0 on rejection.
    ''' </summary>
    Private Function PolyType2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal A_m As Integer, ByVal B_m As Integer, ByVal A_Name As String, ByVal B_Name As String, ByVal PolyType As Short, ByRef Ret(,) As Double) As Integer
        ' Rejects the call unless both matrices have exactly one row.
        If A_m <> 1 Or A_m <> B_m Then DispContant("矩阵维数不正确.多项式的矩阵必须是1*n的矩阵.") : Return 0
        A_m = A.Length : B_m = B.Length
        Dim i, j As Integer
        Dim RStr As String
        i = 0
        Do While i < A_m
            If A(0, i) <> 0 Then Exit Do
            i += 1
        Loop
        If i = A_m Then DispContant("第一个多项式矩阵全为0元素,用函数运算毫无意义.") : Return 0

        If i <> 0 Then
            j = i
            Do While i < A_m
                A(0, i - j) = A(0, i) : i += 1
            Loop

            A_m -= j
            ReDim Preserve A(0, A_m - 1)
        End If
        i = 0
        Do While i < B_m
            If B(0, i) <> 0 Then Exit Do
            i += 1
        Loop

        If i = B_m Then DispContant("第二个多项式矩阵全为0元素,用函数运算毫无意义.") : Return 0
        If i <> 0 Then
            j = i
            Do While i < B_m
                B(0, i - j) = B(0, i) : i += 1
            Loop

            B_m -= j : ReDim Preserve B(0, B_m - 1)
        End If
        'A中存放的是连续的数值
        RStr = A_Name + "=" + PolyShow(A, A_m)
        RStr = RStr + vbCrLf + B_Name + "=" + PolyShow(B, B_m)
        If PolyType = 1 Then
            Run_Function.Math_Matrix_PolyMod(A, B, Ret, 10) : B_Name = A_Name + "%" + B_Name
        ElseIf PolyType = 2 Then
            ' Nothing fills the third argument, so only Ret is kept from the division.
            Run_Function.Math_Matrix_PolyDiv(A, B, Nothing, Ret, 10) : B_Name = A_Name + "/" + B_Name
        ElseIf PolyType = 3 Then
            Run_Function.Math_Matrix_PolyMul(A, B, Ret) : B_Name = A_Name + "*" + B_Name
        ElseIf PolyType = 4 Then
            Run_Function.Math_Matrix_PolyGCF(A, A_m, B, B_m, Ret, 10) : B_Name = "(" + A_Name + "," + B_Name + ")"
        ElseIf PolyType = 5 Then
            B_Name = A_Name + "-" + B_Name : PolyAddandSub(A, B, Ret, False)
        ElseIf PolyType = 6 Then
            B_Name = A_Name + "+" + B_Name : PolyAddandSub(A, B, Ret, True)
        End If
        ' B_Name now holds the label, such as "P%Q"; PolyShow reads row 0 only, while Ret.Length
        ' counts every element.
        RStr = RStr + vbCrLf + B_Name + "=" + PolyShow(Ret, Ret.Length) : DispContant(RStr)
        Return 1
    End Function

    ''' <summary>
    ''' The A_m argument is ignored and recomputed. Returns -1 for an all-zero row, otherwise
    ''' Math_Matrix_PolySturm's result at x after leading zeros are stripped.
    ''' </summary>
    Private Function PolySturm(ByVal A(,) As Double, ByVal A_m As Integer, ByVal Name As String, ByVal x As Double) As Integer
        A_m = A.Length : Dim i, j As Integer : i = 0
        Do While i < A_m
            If A(0, i) <> 0 Then Exit Do
            i += 1
        Loop
        If i = A_m Then Return -1
        'A中存放的是连续的数值
        If i > 0 Then
            j = i
            Do While i < A_m
                A(0, i - j) = A(0, i) : i += 1
            Loop

            A_m -= j : ReDim Preserve A(0, A_m - 1)
        End If
        A_m = Run_Function.Math_Matrix_PolySturm(A, x) : Return A_m
    End Function
    ''' <summary>
    ''' B must be one column of Am rows and x must have k rows, where k is A's column count.
    ''' Ret(i,0) is row i of A times x's first column minus B(i,0), and Ret(i,1) uses x's second
    ''' column only when x has more than Xm elements. Ret starts at zero, so A=[[1,2],[3,4]],
    ''' x=[1;1], B=[3;7] gives column 0 = [0,0].
    ''' </summary>
    Private Function Polyeigs2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal x(,) As Double, ByVal Am As Integer, ByVal Bm As Integer, ByVal Xm As Integer, ByRef Ret(,) As Double) As Integer
        Dim k As Integer = A.Length / Am
        If B.Length <> Bm Or Bm <> Am Or k <> Xm Then Return 0
        Am -= 1 : k -= 1
        Dim i, j As Integer, Xmatrix(,) As Double
        ReDim Xmatrix(k, 1) : ReDim Ret(Am, 1)
        For i = 0 To k
            Xmatrix(i, 0) = x(i, 0)
        Next
        If x.Length > Xm Then
            For i = 0 To k
                Xmatrix(i, 1) = x(i, 1)
            Next
        End If
        For i = 0 To Am
            For j = 0 To k
                Ret(i, 0) += A(i, j) * Xmatrix(j, 0) : Ret(i, 1) += A(i, j) * Xmatrix(j, 1)
            Next
            Ret(i, 0) -= B(i, 0)
        Next
        Return Xm
    End Function
    ''' <summary>
    ''' Copies A row by row into a newm×newn Ret, stopping once Ret is full; cells left over when A
    ''' is smaller stay 0. Returns the row count, or 0 for a dimension below 1.
    ''' </summary>
    Private Function Bulid(ByVal A(,) As Double, ByVal m1 As Integer, ByVal newm As Integer, ByVal newn As Integer, ByRef Ret(,) As Double) As Integer
        If newm < 1 Or newn < 1 Then Return 0
        newm -= 1 : newn -= 1
        ReDim Ret(newm, newn)
        Dim i, j, mi As Integer, ni As Integer, n As Integer
        mi = 0 : ni = 0
        n = A.Length / m1 - 1
        m1 -= 1
        For i = 0 To m1
            For j = 0 To n
                '利用前面的数据
                If ni > newn Then
                    ni = 0 : mi += 1
                    ' Setting i past m1 and exiting the inner loop ends both loops;
                    ' [[1,2,3],[4,5,6]] reshaped to 2×2 gives [[1,2],[3,4]].
                    If mi > newm Then
                        i = m1 + 1 : Exit For
                    End If
                End If
                Ret(mi, ni) = A(i, j) : ni += 1
            Next j
            '声明余下的未使用矩阵赋值
        Next i
        Return newm + 1
    End Function
End Class '窗体类
