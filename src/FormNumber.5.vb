' Holds numeric helpers for the form: numerical integration and differentiation, special-matrix
' builders, statistics, a test surface and axis-label formatting. The integration and
' differentiation routines splice the user's expression and bounds into the source text of a small
' Main function, pass it to RunCode, and treat an empty returned string as failure. Results go to
' a named entry through RunComment3 or through the Math1 list. For Math1, the code first obtains a
' slot with MathIndex, sets the row count m, and then calls SetK. Most matrix helpers take a 2-D
' array plus its row count and work out the column count as Length \ rows.
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds composite Simpson's rule over n subintervals of width sk3 = (b-a)/n. sk4 collects
    ''' f(a)+f(b), sk7 the midpoint values and sk6 the interior node values, and the result is
    ''' sk3/6·(sk4+2·sk6+4·sk7). The While loop runs n-1 times, so the last midpoint, b-sk2, is
    ''' added after it. Example: f=x^2, a=0, b=2, n=1 gives no loop pass, sk7=f(1)=1, sk4=0+4+0+4=8,
    ''' and 8·2/6=8/3, which is exact.
    ''' </summary>
    Private Function SimpsonInt(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n As String, ByVal retname As String) As Boolean
        f = Run_Function.GetShortFunctionExpress(f)
        Dim runstr As String = "Public Function Main() As String" + vbCrLf
        runstr += "dim sk3 as double=(" + b + "-" + a + ")/" + n + vbCrLf
        runstr += "dim sk2 as double=sk3/2" + vbCrLf
        runstr += "dim sk4 as double=10" + vbCrLf
        runstr += "dim sk1 as double" + vbCrLf
        runstr += "dim " + x + " as double" + vbCrLf
        runstr += "dim sk5 as integer=1" + vbCrLf
        runstr += "dim sk7 as double=0" + vbCrLf
        runstr += "dim sk6 as double=0" + vbCrLf
        runstr += "dim sk8 as double=" + a + vbCrLf
        runstr += x + "=" + a + vbCrLf
        runstr += "sk1=" + f + vbCrLf
        ' Any sample whose text equals the fixed marker string counts as 0, so such a point drops
        ' out of the sum rather than spoiling it.
        runstr += "if ""非数字""=sk1.tostring then" + vbCrLf
        runstr += "sk1=0" + vbCrLf
        runstr += "end if" + vbCrLf
        ' The initial sk4=10 is overwritten here, so only f(a) seeds the endpoint sum.
        runstr += "sk4=sk1" + vbCrLf
        runstr += x + "=" + b + vbCrLf
        runstr += "sk1=" + f + vbCrLf
        runstr += "if ""非数字""=sk1.tostring then" + vbCrLf
        runstr += "sk1=0" + vbCrLf
        runstr += "end if" + vbCrLf
        runstr += "sk4+=sk1" + vbCrLf
        runstr += "while sk5<" + n + vbCrLf
        runstr += x + "=sk8+sk2" + vbCrLf
        runstr += "sk1=" + f + vbCrLf
        runstr += "if ""非数字""=sk1.tostring then" + vbCrLf
        runstr += "sk1=0" + vbCrLf
        runstr += "end if" + vbCrLf
        runstr += "sk7+=sk1" + vbCrLf
        runstr += x + "=sk8+sk3" + vbCrLf
        runstr += "sk8=" + x + vbCrLf
        runstr += "sk1=" + f + vbCrLf
        runstr += "if ""非数字""=sk1.tostring then" + vbCrLf
        runstr += "sk1=0" + vbCrLf
        runstr += "end if" + vbCrLf
        runstr += "sk6+=sk1" + vbCrLf
        runstr += "sk5+=1" + vbCrLf
        runstr += "End While" + vbCrLf
        runstr += "sk6*=2" + vbCrLf
        runstr += x + "=" + b + "-sk2" + vbCrLf
        runstr += "sk1=" + f + vbCrLf
        runstr += "if ""非数字""=sk1.tostring then" + vbCrLf
        runstr += "sk1=0" + vbCrLf
        runstr += "end if" + vbCrLf
        runstr += "sk7+=sk1" + vbCrLf
        runstr += "sk4+=sk6+sk7*4" + vbCrLf
        runstr += "sk4=sk4*sk3/6" + vbCrLf
        runstr += "Return sk4.ToString" + vbCrLf
        runstr += "End Function"
        ' The parameters are pasted in as source text, so a, b and n may be any expressions the
        ' generated code can evaluate. RunCode's empty result is the only failure signal.
        runstr = RunCode(runstr)
        If runstr = "" Then Return False
        RunComment3(runstr, retname)
        Return True
    End Function

    ''' <summary>
    ''' Uses two-point Gauss–Legendre per subinterval: nodes at midpoint ± (half-width)/√3 with
    ''' equal weights, and the summed values are scaled by sk2/2. Example: f=x^3 on [0,1] with n=1
    ''' gives nodes 0.5±0.2887, values summing to 0.5, and a result of 0.5·1/2 = 0.25, which is
    ''' exact for cubics. A stored symbol name in f is first replaced by its stored expression.
    ''' </summary>
    Private Function GaussInt(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n As String, ByVal retname As String) As Boolean
        Dim index As Integer = GetSymIndex(f)
        If index > -1 Then f = SymsMath(1, index)
        f = Run_Function.GetShortFunctionExpress(f)
        Dim runstr As String = "Public Function Main() As String" + vbCrLf
        runstr += "Dim " + x + " As Double=" + a + vbCrLf
        runstr += "dim sk1 as double=" + b + "-" + a + vbCrLf
        runstr += "dim sk2 as double=sk1/" + n + vbCrLf
        runstr += "dim sk3 as double=sk2/2" + vbCrLf
        runstr += "dim sk4 as double=sk3/sqrt(3)" + vbCrLf
        runstr += "dim sk5 as integer=" + n + vbCrLf
        runstr += "dim sk6 as double=0" + vbCrLf
        runstr += "dim sk7 as double=" + a + vbCrLf
        runstr += "While sk5>0" + vbCrLf
        runstr += x + "=sk7+sk3+sk4" + vbCrLf
        runstr += "sk6+=" + f + vbCrLf
        runstr += x + "=sk7+sk3-sk4" + vbCrLf
        runstr += "sk6+=" + f + vbCrLf
        runstr += "sk7+=sk2" + vbCrLf
        runstr += "sk5-=1" + vbCrLf
        runstr += "End While" + vbCrLf
        runstr += "sk6*=sk2" + vbCrLf
        runstr += "sk6/=2" + vbCrLf
        runstr += "Return sk6.ToString" + vbCrLf
        runstr += "End Function"
        runstr = RunCode(runstr)
        If runstr = "" Then Return False
        RunComment3(runstr, retname)
        Return True
    End Function

    ''' <summary>
    ''' Fills the symmetric n×n matrix k(i,j) = 1/(i+j+1). x starts at 2i+1 on the diagonal and
    ''' grows by one per column to the right. Example for n=3: row 0 is 1, 1/2, 1/3.
    ''' </summary>
    Private Sub Hilbert(ByVal n As Integer, ByRef k(,) As Double)
        Dim i As Integer, j As Integer, x As Double
        n -= 1 : ReDim k(n, n)
        For i = 0 To n
            x = i * 2 + 1 : k(i, i) = 1.0 / x
            j = i
            While j < n : j += 1 : x += 1 : k(i, j) = 1.0 / x : k(j, i) = k(i, j) : End While
        Next i
    End Sub

    ''' <summary>
    ''' Produces the symmetric Pascal matrix: the first row and column are 1, and each other cell is
    ''' its left neighbour plus its upper neighbour. Example for n=4: row 2 is 1, 3, 6, 10.
    ''' </summary>
    Private Sub Pascal(ByVal n As Integer, ByRef k(,) As Double)
        Dim i As Integer, j As Integer
        n -= 1 : ReDim k(n, n)
        For i = 0 To n : k(0, i) = 1.0 : k(i, 0) = 1.0 : Next i
        For i = 1 To n
            For j = 1 To n
                k(i, j) = k(i, j - 1) + k(i - 1, j)
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Formats a value as a short axis label of about four significant characters with the sign put
    ''' back in front. Examples: 123.456 → "123." → "123"; 3.14159 → "3.14"; 12345 → "1.23E4".
    ''' </summary>
    Public Function GetPlotXY(ByVal f As Double) As String
        Dim ret As String, iv As Integer, head As String, fabs As Double
        If f < 0 Then head = "-" : fabs = Math.Abs(f) Else fabs = f : head = ""
        If fabs >= 1 Then
            If fabs < 1000 Then : ret = fabs.ToString
                If ret.Length > 4 Then
                    ret = Mid(ret, 1, 4)
                    If ret.EndsWith(".") Then ret = Mid(ret, 1, 3)
                End If
            Else
                ' CInt rounds Log10 to the nearest integer rather than flooring it, so the
                ' mantissa can fall below 1 or above 3. For example, 4000 gives iv=4 and "0.4E4".
                iv = CInt(Math.Log10(fabs)) : ret = (fabs / 10.0 ^ iv).ToString
                If ret.Length > 4 And ret.IndexOf(".") <> -1 Then ret = Mid(ret, 1, 4)
                ret += "E" + iv.ToString
            End If
        Else
            ' Values in (0.01, 1) are cut to four characters, e.g. 0.56789 → "0.56". Smaller ones
            ' use exponent form, e.g. 0.001234 → iv=-3 → "1.23E-3".
            If fabs > 0.01 Then
                ret = fabs.ToString
                If ret.Length > 4 Then ret = Mid(ret, 1, 4)
            Else
                If fabs = 0 Then : ret = "0" : Else
                    iv = CInt(Math.Log10(fabs)) : ret = (fabs / 10.0 ^ iv).ToString
                    If ret.Length > 4 And ret.IndexOf(".") <> -1 Then ret = Mid(ret, 1, 4)
                    ret += "E" + iv.ToString
                End If
            End If
        End If
        Return head + ret
    End Function

    ''' <summary>
    ''' Evaluates a numeric derivative and stores it as a 1×1 matrix under name_. An empty result
    ''' from Diff_Call, including the h=0 case, is reported as an expression error and nothing is
    ''' stored.
    ''' </summary>
    Private Sub Diff(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal h As String, ByVal Type_ As String, ByVal name_ As String)
        Dim index As Integer
        index = GetSymIndex(f) : If index <> -1 Then f = SymsMath(1, index)
        f = Diff_Call(f, x, x0, h, Type_)
        If f = "" Then DispContant("请检查表达式是否有误.") : Exit Sub
        index = MathIndex(name_) : Math1(index).m = 1
        Dim k(0, 0) As Double
        k(0, 0) = CDbl(f)
        Math1(index).SetK(k)
        DispContant(name_ + " = [ " + f + " ]")
    End Sub

    ''' <summary>
    ''' Renames the user's variable to x by whole-word regex, so the generated code can always
    ''' declare x. It then evaluates f at four offset points. Type_ "0" uses the one-sided formula
    ''' (-11f0+18f1-9f2+2f3)/(6h); any other value uses the central formula
    ''' (f(-2h)-8f(-h)+8f(h)-f(2h))/(12h). Example, central: f=x^2, x0=1, h=0.1 gives
    ''' (0.64-6.48+9.68-1.44)/1.2 = 2.
    ''' </summary>
    Private Function Diff_Call(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal h As String, ByVal Type_ As String) As String
        If x <> "x" Then f = RegReplace(f, "\b" + x + "\b", "x")
        Dim fh As String
        f = SplitLongExpression(f)
        fh = "Public Function Main() As String"
        fh += vbCrLf & "dim x as double"
        fh += vbCrLf & "dim h as double=" + h
        fh += vbCrLf & "dim f(3) as double"
        fh += vbCrLf & "If h=0 then"
        fh += vbCrLf & "Return """""
        fh += vbCrLf & "End If"
        If Type_ <> "0" Then
            fh += vbCrLf & "x=" + x0 + "-h-h"
            fh += vbCrLf & "f(0)=" + f
            fh += vbCrLf & "x=" + x0 + "-h"
            fh += vbCrLf & "f(1)=" + f
            fh += vbCrLf & "x=" + x0 + "+h"
            fh += vbCrLf & "f(2)=" + f
            fh += vbCrLf & "x=" + x0 + "+h+h"
            fh += vbCrLf & "f(3)=" + f
            ' The central formula never samples x0 itself, only ±h and ±2h.
            fh += vbCrLf & "f(0)=f(0)-8*f(1)+8*f(2)-f(3)"
            fh += vbCrLf & "f(0)=f(0)/(12*h)"
        Else
            fh += vbCrLf & "x=" + x0
            fh += vbCrLf & "f(0)=" + f
            fh += vbCrLf & "x=" + x0 + "+h"
            fh += vbCrLf & "f(1)=" + f
            fh += vbCrLf & "x=" + x0 + "+h+h"
            fh += vbCrLf & "f(2)=" + f
            fh += vbCrLf & "x=" + x0 + "+h+h+h"
            fh += vbCrLf & "f(3)=" + f
            fh += vbCrLf & "f(0)=-11*f(0)+18*f(1)-9*f(2)+f(3)+f(3)"
            fh += vbCrLf & "f(0)=f(0)/(6*h)"
        End If
        fh += vbCrLf & "Return f(0).ToString"
        fh += vbCrLf & "End Function"
        Return RunCode(fh)
    End Function

    ''' <summary>
    ''' Flattens x and y row by row into xv and yv, then builds a len(xv)×len(yv) Toeplitz matrix.
    ''' The first column is xv, the first row continues with yv(1..), so yv(0) is ignored and xv(0)
    ''' sits in the corner, and every other cell copies its up-left neighbour. Example: xv=1,2,3 and
    ''' yv=9,5,6 give rows [1 5 6], [2 1 5], [3 2 1].
    ''' </summary>
    Private Sub Toeplitz(ByVal x As String, ByVal y As String, ByVal name_ As String)
        Dim index As Integer, k(0, 0) As Double, xv(), yv() As Double, n1 As Integer, m As Integer, m2 As Integer, col As Integer
        index = GetMathIndex(x)
        If index = -1 Then DispContant("非矩阵变量:" + x) : Exit Sub
        ' The column bound comes from Length / rows; for a whole matrix this division is exact.
        Math1(index).GetK(k) : ReDim xv(k.Length - 1) : m = k.Length / Math1(index).m - 1 : m2 = Math1(index).m - 1 : n1 = 0
        For index = 0 To m2
            For col = 0 To m
                xv(n1) = k(index, col) : n1 += 1
            Next col
        Next index
        index = GetMathIndex(y)
        If index = -1 Then DispContant("非矩阵变量:" + y) : Exit Sub
        Math1(index).GetK(k) : ReDim yv(k.Length - 1) : m = k.Length / Math1(index).m - 1 : m2 = Math1(index).m - 1 : n1 = 0
        For index = 0 To m2
            For col = 0 To m
                yv(n1) = k(index, col) : n1 += 1
            Next col
        Next index
        m = xv.Length - 1 : m2 = yv.Length - 1 : ReDim k(m, m2)
        For index = 0 To m : k(index, 0) = xv(index) : Next index
        For index = 0 To m2 - 1 : k(0, index + 1) = yv(index + 1) : Next index
        For index = 0 To m - 1
            For n1 = 0 To m2 - 1
                k(index + 1, n1 + 1) = k(index, n1)
            Next n1
        Next index
        index = MathIndex(name_)
        Math1(index).m = m + 1
        Math1(index).SetK(k)
        显示矩阵(k, Math1(index).m, index)
    End Sub

    ''' <summary>
    ''' Evaluates the well-known "peaks" test surface element by element. x and y must have the same
    ''' shape, with m rows, and the result has that shape too.
    ''' </summary>
    Private Function Peaks(ByVal x(,) As Double, ByVal y(,) As Double, ByVal m As Integer) As Double(,)
        Dim index As Integer, n As Integer, col As Integer, ret(,) As Double
        col = x.Length \ m - 1 : m -= 1 : ReDim ret(m, col)
        For index = 0 To m
            For n = 0 To col
                ret(index, n) = 3.0 * (1.0 - x(index, n)) ^ 2.0 * Math.Exp(-(x(index, n) ^ 2) - (y(index, n) + 1) ^ 2.0)
                ret(index, n) -= 10.0 * (x(index, n) / 5.0 - x(index, n) ^ 3.0 - y(index, n) ^ 5.0) * Math.Exp(-x(index, n) ^ 2 - y(index, n) ^ 2)
                ret(index, n) -= Math.Exp(-(x(index, n) + 1.0) ^ 2.0 - y(index, n) ^ 2.0) / 3.0
            Next n
        Next index
        Return ret
    End Function

    ''' <summary>
    ''' With b_m = 0, returns the variance of all elements of a. The divisor is N-1 when there are
    ''' more than 5 elements and N otherwise; example: 1,2,3 has mean 2 and squared deviations 2,
    ''' and N=3 gives 2/3. Otherwise b is read as per-element weights of the same shape, and the
    ''' result is Σa²b − (Σab)². Example: a=1,3 with b=0.5,0.5 gives 5−4 = 1. b_m is reused as the
    ''' column bound once the branch is chosen.
    ''' </summary>
    Private Function Variance(ByVal a(,) As Double, ByVal a_m As Double, ByVal b(,) As Double, ByVal b_m As Integer) As Double
        Dim index As Integer, n As Integer, sum_ As Double = 0.0,
            avg As Double = 0.0, iv As Double
        If b_m = 0 Then
            b_m = a.Length \ a_m - 1 : a_m -= 1
            For index = 0 To a_m
                For n = 0 To b_m : avg += a(index, n) : Next n
            Next index
            avg /= a.Length
            For index = 0 To a_m
                For n = 0 To b_m : sum_ += (avg - a(index, n)) * (avg - a(index, n)) : Next n
            Next index
            If a.Length > 5 Then
                a_m = a.Length - 1
            Else
                a_m = a.Length
            End If
            sum_ /= a_m
        Else
            b_m = a.Length \ a_m - 1 : a_m -= 1
            For index = 0 To a_m
                For n = 0 To b_m
                    iv = a(index, n) * b(index, n)
                    sum_ += a(index, n) * iv
                    avg += iv
                Next n
            Next index
            sum_ -= avg * avg
        End If
        Return sum_
    End Function

    ''' <summary>
    ''' Reads the range from comment. Empty means -5..5 with step 1. "a:b" means 10 equal steps.
    ''' "a:s:b" needs the sign of s to match the direction from a to b, and any non-number goes to
    ''' the Catch. The grid is square with m+1 points per side, where m = (stop-start)/step is
    ''' rounded to an Integer. Each column holds one constant value and the values rise from left to
    ''' right. Example: "0:2" gives step 0.2 and an 11×11 grid.
    ''' </summary>
    Private Sub Meshgrid(ByVal comment As String, ByVal name_ As String)
        Dim start_ As Double, stop_ As Double, findex As Integer, findex2 As Integer, step_ As Double, m As Integer, ret_(,) As Double, sv() As String
        If comment = "" Then
            start_ = -5 : stop_ = 5 : step_ = 1.0
        Else
            sv = comment.Split(":"c)
            Try
                If sv.Length = 2 Then
                    start_ = CDbl(sv(0)) : stop_ = CDbl(sv(1)) : step_ = (stop_ - start_) / 10.0
                ElseIf sv.Length = 3 Then
                    start_ = CDbl(sv(0)) : step_ = CDbl(sv(1)) : stop_ = CDbl(sv(2))
                    If Math.Sign(step_) <> Math.Sign(stop_ - start_) Then DispContant("错误的数字参数") : Exit Sub
                Else
                    DispContant("错误的参数") : Exit Sub
                End If
            Catch ex As Exception
                DispContant("错误的非数字参数") : Exit Sub
            End Try
        End If
        ' This catches "a:b" with a = b and an explicit zero step, either of which would divide by
        ' zero in the next line.
        If step_ = 0 Then DispContant("步长不能为0") : Exit Sub
        m = (stop_ - start_) / step_ : ReDim ret_(m, m)
        For findex = 0 To m
            For findex2 = 0 To m
                ret_(findex2, findex) = start_
            Next findex2
            start_ += step_
        Next findex
        findex = MathIndex(name_)
        Math1(findex).m = m + 1
        Math1(findex).SetK(ret_)
        显示矩阵(ret_, m + 1, findex)
    End Sub

    ''' <summary>
    ''' Sizes k and dispatches on the order n: multiples of 4 use the doubly-even method, other even
    ''' orders use the singly-even method and odd orders use the odd method. The filled values run
    ''' from start to start+n²-1.
    ''' </summary>
    Private Sub Magic(ByVal n As Integer, ByVal start As Double, ByRef k(,) As Double)
        ReDim k(n - 1, n - 1)
        If n Mod 4 = 0 Then
            Magic_4(n, start, k)
        ElseIf n Mod 2 = 0 Then
            Magic_2(n, start, k)
        Else
            Magic_1(n, start, k)
        End If
    End Sub

    ''' <summary>
    ''' Uses the Siamese step: begin at the top middle and move up-right with wraparound. When the
    ''' target is taken, it goes instead to the cell below the previous one. A cell counts as taken
    ''' when its value is above zero, relying on ReDim zeros for empty cells. Example for n=3,
    ''' start=1: 1 at (0,1), 2 at (2,2), 3 at (1,0), then (0,1) is taken, so 4 goes to (2,0).
    ''' </summary>
    Private Sub Magic_1(ByVal n As Integer, ByVal start As Double, ByRef k(,) As Double) '制作n阶的奇幂魔方矩阵
        Dim index As Integer, row As Integer, col As Integer
        n -= 1 : col = n \ 2 : k(0, col) = start : row = 0
        For index = 1 To k.Length - 1
            col += 1 : row -= 1
            If row < 0 Then row = n
            If col > n Then col = 0
            If k(row, col) > 0 Then
                ' row was already moved up one, so +2 lands one below the previous cell. When row
                ' had wrapped to n, the previous row was 0 and the target is 1.
                If row = n Then row = 1 Else row += 2 : If row > n Then row = 0
                If col = 0 Then col = n Else col -= 1 : If col < 0 Then col = n
            End If
            k(row, col) = index + start
        Next index
    End Sub

    ''' <summary>
    ''' Builds four odd squares of order q = n/2, offset by q² each, and places them as A top-left,
    ''' C top-right, D bottom-left and B bottom-right. It swaps the left m columns of A with D,
    ''' shifting the middle row right by m. It then swaps the columns from n-m+2 onward between B
    ''' and C. Example for order 6: q=3, m=1; column 0 is swapped in rows 0 and 2, column 1 in row
    ''' 1, and no B/C columns are swapped.
    ''' </summary>
    Private Sub Magic_2(ByVal n As Integer, ByVal start As Double, ByRef k(,) As Double) '制作n阶的单偶幂魔方矩阵
        Dim i As Integer, j As Integer, m As Integer, A(,) As Double, B(,) As Double, C(,) As Double, D(,) As Double, ma As Double
        n = (n \ 2) - 1
        ReDim A(n, n), B(n, n), C(n, n), D(n, n)
        ma = (n + 1) * (n + 1)
        Magic_1(n + 1, start, A) : start += ma
        Magic_1(n + 1, start, B) : start += ma
        Magic_1(n + 1, start, C) : start += ma
        Magic_1(n + 1, start, D) : start += ma
        m = n / 2
        For i = 0 To n
            If i <> m Then
                For j = 0 To m - 1
                    ma = A(i, j)
                    A(i, j) = D(i, j)
                    D(i, j) = ma
                Next j
            Else
                For j = i To i + m - 1
                    ma = A(i, j)
                    A(i, j) = D(i, j)
                    D(i, j) = ma
                Next j
            End If
        Next i
        m = n - m + 2
        For i = 0 To n
            For j = m To n
                ma = B(i, j)
                B(i, j) = C(i, j)
                C(i, j) = ma
            Next j
        Next i
        For i = 0 To n
            For j = 0 To n
                k(i, j) = A(i, j)
                k(i, j + n + 1) = C(i, j)
                k(i + n + 1, j) = D(i, j)
                k(i + n + 1, j + n + 1) = B(i, j)
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Fills start..start+N²-1 row by row, then swaps cells in the top half with their
    ''' point-mirrored cell (N-1-i, N-1-j) in a checkerboard pattern. The two cells of a mirrored
    ''' pair always sum to 2·start+N²-1, so each swap replaces a value with its complement. For N=4
    ''' this yields the swaps at (0,0), (1,1), (0,3) and (1,2).
    ''' </summary>
    Private Sub Magic_4(ByVal n As Integer, ByVal start As Double, ByRef k(,) As Double) '制作n阶的双偶幂魔方矩阵
        Dim i As Integer, j As Integer, m As Integer, ma As Double
        n -= 1
        '矩阵的赋值
        For i = 0 To n
            m = i * (n + 1)
            For j = 0 To n
                k(i, j) = m + j + start
            Next j
        Next i
        m = n \ 2
        For i = 0 To m
            For j = 0 To m
                If (i + j) Mod 2 = 0 Then : ma = k(i, j) : k(i, j) = k(n - i, n - j) : k(n - i, n - j) = ma : End If
            Next j
        Next i
        For i = 0 To m
            For j = m + 1 To n
                If (i + j) Mod 2 = 1 Then : ma = k(i, j) : k(i, j) = k(n - i, n - j) : k(n - i, n - j) = ma : End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Flattens k column by column into the first column of an N×N matrix, where N is the element
    ''' count. Each later column is the previous one shifted up by one, so the anti-diagonals are
    ''' constant and zeros fill below. Example: 1,2,3 gives rows [1 2 3], [2 3 0], [3 0 0].
    ''' </summary>
    Private Sub Hankel(ByVal k(,) As Double, ByVal m As Integer, ByRef ret(,) As Double) '创建Hankel矩阵
        Dim xj As Integer, xv As Integer, k_index As Integer
        k_index = k.Length \ m - 1 : m -= 1 : xj = k.Length - 1 : ReDim ret(xj, xj)
        xj = 0 : For xv = 0 To k_index : For i As Integer = 0 To m : ret(xj, 0) = k(i, xv) : xj += 1 : Next i : Next xv
        xj -= 1
        For xv = 1 To xj
            For i As Integer = 0 To xj - 1 : ret(i, xv) = ret(i + 1, xv - 1) : Next i
        Next xv
    End Sub

    ''' <summary>
    ''' Flattens k row by row into a, then sets row r of the N×N result to a(i)^r: row 0 all ones,
    ''' row 1 a itself. Example: a = 2,3 gives [1 1], [2 3]. The end value of the first For is
    ''' evaluated once before col is reassigned, so it runs over the full width.
    ''' </summary>
    Private Sub Vandermonde(ByVal k(,) As Double, ByVal m As Integer, ByRef ret(,) As Double)
        Dim row As Integer, col As Integer, a() As Double, k_index As Integer
        k_index = k.Length / m - 1 : col = k.Length - 1 : m -= 1 : ReDim ret(col, col), a(col)
        For col = 0 To col : ret(0, col) = 1 : Next col
        col = 0 : For row = 0 To m : For i As Integer = 0 To k_index : a(col) = k(row, i) : col += 1 : Next i : Next row
        col -= 1 : For row = 0 To col : ret(1, row) = a(row) : Next row
        row = 2 : k_index = 1
        While row <= col : k_index += 1 : For i As Integer = 0 To col : ret(row, i) = a(i) ^ k_index : Next i : row += 1 : End While
    End Sub

    ''' <summary>
    ''' Flattens both inputs row by row and sets ret(i,j) = 1/(x_i − y_j), returning the number of
    ''' rows. Any equal pair returns 0 at once and leaves ret partly filled. Example: x = 1,2 and y
    ''' = 0 give a column of 1 and 0.5.
    ''' </summary>
    Private Function Cauchy(ByVal x(,) As Double, ByVal y(,) As Double, ByVal x_m As Integer, ByVal y_m As Integer, ByRef ret(,) As Double) As Integer
        Dim xv As Integer, yv As Integer, xj As Integer, x_ As Double(), y_() As Double, n As Integer, m As Integer
        n = x.Length \ x_m - 1 : m = y.Length \ y_m - 1 : ReDim x_(x.Length - 1), y_(y.Length - 1)
        x_m -= 1 : y_m -= 1
        xj = 0
        For xv = 0 To x_m : For i As Integer = 0 To n : x_(xj) = x(xv, i) : xj += 1 : Next i : Next xv
        xj = 0
        For xv = 0 To y_m : For i As Integer = 0 To m : y_(xj) = y(xv, i) : xj += 1 : Next i : Next xv
        x_m = x.Length - 1 : y_m = y.Length - 1 : ReDim ret(x_m, y_m)
        For xv = 0 To x_m
            For yv = 0 To y_m
                ret(xv, yv) = x_(xv) - y_(yv)
                If ret(xv, yv) = 0.0 Then Return 0
                ret(xv, yv) = 1.0 / ret(xv, yv)
            Next yv
        Next xv
        Return x_m + 1
    End Function

    ''' <summary>
    ''' Accepts only orders of the form 2^k, 12·2^k or 20·2^k: after removing a factor of 12 or 20,
    ''' only powers of two reduce to 1. Other orders return 0 and leave k untouched. Example: 24 → 2
    ''' → 1 is accepted, while 36 → 3 is rejected. Accepted orders are filled by Hadamard_Call, and
    ''' n is returned.
    ''' </summary>
    Private Function Hadamard(ByVal n As Integer, ByRef k(,) As Double) As Integer
        Dim ixv As Integer
        If n Mod 12 = 0 Then
            ixv = n \ 12
        ElseIf n Mod 20 = 0 Then
            ixv = n \ 20
        Else
            ixv = n
        End If
        While ixv > 1 AndAlso ixv Mod 2 = 0
            ixv \= 2
        End While
        If ixv > 1 Then Return 0
        ReDim k(n - 1, n - 1) : Hadamard_Call(n, k)
        Return n
    End Function

End Class
