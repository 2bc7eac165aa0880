' Each routine here is a numerical helper that works on expression text and parameter text taken
' as strings. Most of them first swap a symbol handle for its stored expression from SymsMath.
' They then build Visual Basic source for a Main function that returns a string, run it with
' RunCode, and treat an empty result as failure. Fit2 and Fit parse the comma-separated output and
' write a polynomial string back to SymsMath through SymIndex and DispSyms. Searchxy, Diff2,
' Searchx and Dichotomy pass their space-separated output to RunComment3, while Int2 and Cov work
' directly on Double matrices.
Imports System.IO.Ports
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form
#Region "数据整理"
    ''' <summary>
    ''' Copies arry into ret, snapping values whose decimal text shows a run of five zeros or five
    ''' nines back to the shorter decimal they approximate. ret is ByRef and is re-dimensioned here,
    ''' so the caller's array is replaced.
    ''' </summary>
    Private Sub Int2(ByVal arry(,) As Double, ByVal m As Integer, ByRef ret(,) As Double)
        Dim s1 As Integer
        Dim i1 As Integer
        Dim j1 As Integer
        Dim cols As Integer
        ' m must be the row count of arry, so Length\m is the column count; for a 3x4 array and
        ' m=3, cols becomes 3, the last column index.
        cols = arry.Length \ m - 1
        m = m - 1
        ReDim ret(m, cols)
        For i1 = 0 To m
            For j1 = 0 To cols
                Dim temp As String
                temp = arry(i1, j1).ToString
                ' s1 > 0 only when a decimal point follows at least one character; text without a
                ' point, such as "12" or "1E-05", falls to the plain copy at the end.
                s1 = temp.IndexOf(".")
                If s1 > 0 Then
                    Dim f1 As String
                    Dim f2 As String
                    f2 = Mid(temp, 1, s1) + "."
                    ' temp keeps only the characters after the point, including any exponent, so
                    ' "1.2500000001" leaves "2500000001".
                    temp = Mid(temp, s1 + 2, temp.Length - s1 - 1)
                    s1 = temp.IndexOf("00000")
                    If s1 = -1 Then
                        s1 = temp.IndexOf("99999")
                        If s1 = -1 Then
                            ret(i1, j1) = arry(i1, j1)
                        Else
                            ' For 1.23499999 the fraction is "23499999" and the nines start at
                            ' index 3, so f1 is "2349", 1.2349 plus 0.0001 gives 1.235; the sign
                            ' factor makes -1.999999 round to -2.
                            f1 = Mid(temp, 1, s1 + 1)
                            f2 = (CDbl(f2 + f1) + Math.Sign(arry(i1, j1)) * CDbl("0." + StrDup(s1, "0") + "1")).ToString
                            ' The exponent part, if any, is cut from the fraction and appended
                            ' again, so the rounded mantissa keeps its original scale.
                            s1 = temp.IndexOf("E")
                            If s1 > 0 Then
                                temp = Mid(temp, s1 + 1, temp.Length - s1)
                                f2 += temp
                            End If
                            ret(i1, j1) = CDbl(f2)
                        End If
                    ElseIf s1 = 0 Then
                        ' The fraction starts with the zero run, so only the integer part is kept:
                        ' "3.0000001" becomes "3.0", which is 3.
                        f2 += "0"
                        s1 = temp.IndexOf("E")
                        If s1 > 0 Then
                            f2 += Mid(temp, s1 + 1, temp.Length - s1)
                        End If
                        ret(i1, j1) = CDbl(f2)
                    Else
                        ' The digits before the zero run are kept and the rest is dropped:
                        ' "1.2500000001" becomes "1.25".
                        f1 = Mid(temp, 1, s1)
                        f2 += f1
                        s1 = temp.IndexOf("E")
                        If s1 > 0 Then
                            f2 += Mid(temp, s1 + 1, temp.Length - s1)
                        End If
                        ret(i1, j1) = CDbl(f2)
                    End If
                Else
                    ret(i1, j1) = arry(i1, j1)
                End If
            Next
        Next
    End Sub
#End Region
#Region "数值解"
#Region "曲线拟合"
    ''' <summary>
    ''' Least-squares polynomial fit of degree n to f over [a, b]. The right-hand side comes from
    ''' 4-point Gauss–Legendre quadrature and is solved against the Hilbert matrix of order n+1,
    ''' rescaled to [a, b], by Cholesky.
    ''' </summary>
    Private Sub Fit2(ByVal f As String, ByVal a As String, ByVal b As String, ByVal n As String, ByVal x As String, ByVal name_ As String)
        Dim i As Integer, pnow As Integer
        Dim res(,) As Double
        Dim ss() As String
        Dim ks() As String
        Dim funs As String
        Dim tstr As String
        Dim arys(,) As Double
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        ' The caller's variable is renamed to x so the later substitution of the [-1, 1] mapping
        ' finds it.
        f = RegReplace(f, "\b" + x + "\b", "x")
        f = f.Replace("+-", "-")
        Dim DN As Integer
        Try
            pnow = 0
            ' Each assignment tests one argument by converting it to Integer, and pnow records
            ' which one threw so its text can be reported; DN ends up holding n.
            DN = a
            pnow = 1
            DN = b
            pnow = 2
            DN = n
        Catch ex As Exception
            If pnow = 0 Then
                f = a
            ElseIf pnow = 1 Then
                f = b
            Else
                f = n
            End If
            DispContant("错误的数据参数:" & f)
            Exit Sub
        End Try
        ReDim res(0, 0)
        Hilbert(DN + 1, res)
        ' Entry 1/(i+j+1) is the integral of x^(i+j) over [0, 1]; times b^(i+j+1)-a^(i+j+1) it is
        ' the integral over [a, b].
        For i = 0 To DN
            For pnow = 0 To DN
                ' For n=1, a=0, b=2 the matrix becomes 2, 2 and 8/3, the integrals of 1, x and x^2
                ' over [0, 2].
                res(i, pnow) *= CDbl(b) ^ (i + pnow + 1) - CDbl(a) ^ (i + pnow + 1)
            Next
        Next
        ReDim ss(DN)
        funs = "public function Main() as string"
        funs += vbNewLine + "dim x as double"
        funs += vbNewLine + "dim temp as double"
        funs += vbNewLine + "dim f(" & DN.ToString & ") as double"
        ' ss(k) is the integrand f(x)*x^k for k from n down to 0. DN ends at -1, so the later
        ' loops size themselves from ss.Length.
        Do While DN >= 0
            tstr = f
            If DN > 1 Then
                tstr = "(" & tstr & ")*x^" & DN.ToString
            ElseIf DN = 1 Then
                tstr = "(" & tstr & ")*x"
            End If
            ' Every x is replaced by ((b-a)*u+b+a)/2, so u=-1 maps to a and u=1 maps to b; a and b
            ' are pasted in as text, and "+-" is folded for negative bounds.
            tstr = RegReplace(tstr, "\bx\b", "(((" & b & "-" & a & ")*x+" & b & "+" & a & ")/2)")
            ss(DN) = tstr.Replace("+-", "-")
            DN -= 1
        Loop
        ' The nodes ±0.861136 and ±0.339981 carry weights 0.347855 and 0.652145; each block adds
        ' one node's weighted term to every f(k). The weights total 2 over [-1, 1], so each sum is
        ' returned times (b-a)/2.
        funs += vbNewLine + "x=-0.861136311594054"
        pnow = ss.Length
        Do While pnow > 0
            pnow -= 1
            funs += vbNewLine + "temp=" + ss(pnow)
            funs += vbNewLine + "f(" & pnow.ToString & ")+=temp*0.347854845137452"
        Loop
        funs += vbNewLine + "x=0.861136311594054"
        pnow = ss.Length
        Do While pnow > 0
            pnow -= 1
            funs += vbNewLine + "temp=" + ss(pnow)
            funs += vbNewLine + "f(" & pnow.ToString & ")+=temp*0.347854845137452"
        Loop
        funs += vbNewLine + "x=-0.339981043584857"
        pnow = ss.Length
        Do While pnow > 0
            pnow -= 1
            funs += vbNewLine + "temp=" + ss(pnow)
            funs += vbNewLine + "f(" & pnow.ToString & ")+=temp*0.652145154862546"
        Loop
        funs += vbNewLine + "x=0.339981043584857"
        pnow = ss.Length
        Do While pnow > 0
            pnow -= 1
            funs += vbNewLine + "temp=" + ss(pnow)
            funs += vbNewLine + "f(" & pnow.ToString & ")+=temp*0.652145154862546"
        Loop
        funs += vbNewLine + "dim ret as string"
        ' Each scaled sum is written with a trailing comma, and the last comma is stripped before
        ' the split.
        For pnow = 0 To ss.Length - 1
            funs += vbNewLine + "ret+=(f(" & pnow.ToString & ")*(" & b & "-" & a & ")/2).tostring+"","""
        Next
        funs += vbNewLine + "return ret" + vbNewLine + "end function"
        funs = RunCode(funs)
        ' An empty result from RunCode is treated as failure and ends the method without storing
        ' anything.
        If funs = "" Then Exit Sub
        funs = Mid(funs, 1, funs.Length - 1)
        ks = funs.Split(","c)
        pnow = ss.Length - 1
        ReDim arys(pnow, 0)
        Do While pnow >= 0
            ' The quadrature sums become the one-column right-hand side arys, indexed by power.
            arys(pnow, 0) = CDbl(ks(pnow))
            pnow -= 1
        Loop
        Dim mrs(,) As Double
        ReDim mrs(0, 0)
        funs = ""
        ' The fit is stored only when Cholesky2 returns 1; any other result only shows a failure
        ' message.
        If Run_Function.Math_Matrix_Cholesky2(res, arys, mrs, False) = 1 Then
            ' mrs is read as a single column whose row index is the power, so its Length is the
            ' coefficient count; zero coefficients are skipped and an all-zero result is stored as
            ' "0".
            pnow = mrs.Length
            Do While pnow > 0
                pnow -= 1
                If mrs(pnow, 0) <> 0 Then
                    If pnow > 1 Then
                        funs += "+" + mrs(pnow, 0).ToString + "*x^" + pnow.ToString
                    ElseIf pnow = 1 Then
                        funs += "+" + mrs(pnow, 0).ToString + "*x"
                    Else
                        funs += "+" + mrs(pnow, 0).ToString
                    End If
                End If
            Loop
            If funs = "" Then
                funs = "0"
            Else
                ' This drops the leading "+" that the first term was given.
                funs = Mid(funs, 2, funs.Length - 1)
            End If
            funs = funs.Replace("+-", "-")
            i = SymIndex(name_)
            SymsMath(1, i) = funs
            DispSyms(i)
        Else
            DispContant("函数执行失败")
        End If
    End Sub
    Private Sub Fit(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n_ As String, ByVal erro_ As String, ByVal name_ As String)
        Dim p1 As Integer
        Dim f2 As String
        Dim f3 As Double
        Dim n As Integer
        Dim t() As String
        Dim pnow As Integer
        Dim s4 As Double()
        Dim zhds() As String
        Dim z1() As Double
        Dim z2() As Double
        p1 = GetSymIndex(f)
        If p1 > -1 Then f = SymsMath(1, p1)
        f3 = 0
        Dim DN As Integer
        Try
            p1 = 0
            ' a and b are checked by converting them to Integer but are used later as text and
            ' through CDbl. erro_ must convert to Double, and n below 1 is rejected with its own
            ' message.
            DN = a
            p1 = 1
            DN = b
            p1 = 2
            f3 = erro_
            p1 = 3
            n = n_
            If n < 1 Then
                DispContant("逼近多项式系数必须大于0")
                Exit Sub
            End If
        Catch ex As Exception
            If p1 = 0 Then
                f = a
            ElseIf p1 = 1 Then
                f = b
            ElseIf p1 = 2 Then
                f = erro_
            Else
                f = n_
            End If
            DispContant("错误的数字参数:" & f)
            Exit Sub
        End Try
        ' The caller's variable is replaced by the [-1, 1] to [a, b] mapping, so f is evaluated at
        ' Gauss nodes on [-1, 1].
        f2 = "(((" & b & "-" & a & ")*x+" & b & "+" & a & ")/2)"
        f2 = f2.Replace("+-", "-")
        f = RegReplace(f, "\b" + x + "\b", f2)
        ReDim t(n)
        p1 = n
        ' t(p) is the degree-p polynomial text from GetPoly, and degree 0 is the constant "1".
        Do While p1 > 0
            t(p1) = Run_Function.GetPoly(p1, 1, "2", 0, False)
            p1 -= 1
        Loop
        t(0) = "1"
        f2 = "public function Main() as string"
        f2 += vbNewLine + "dim x as double"
        f2 += vbNewLine + "dim tempf_ as double"
        f2 += vbNewLine + "dim tempf2_ as double"
        f2 += vbNewLine + "dim atemp_(" & n.ToString & ") as double"
        f2 += vbNewLine + "dim a_(" & n.ToString & ") as double"
        f2 += vbNewLine + "x=-0.861136311594054"
        f2 += vbNewLine + "tempf_=" & f
        For p1 = 0 To n
            f2 += vbNewLine + "tempf2_=" & t(p1)
            f2 += vbNewLine + "tempf2_*=tempf_"
            f2 += vbNewLine + "a_(" & p1.ToString & ")=tempf2_*0.347854845137452"
        Next
        f2 += vbNewLine + "x=0.861136311594054"
        f2 += vbNewLine + "tempf_=" & f
        For p1 = 0 To n
            f2 += vbNewLine + "tempf2_=" & t(p1)
            f2 += vbNewLine + "tempf2_*=tempf_"
            f2 += vbNewLine + "a_(" & p1.ToString & ")+=tempf2_*0.347854845137452"
        Next
        f2 += vbNewLine + "x=-0.339981043584857"
        f2 += vbNewLine + "tempf_=" & f
        For p1 = 0 To n
            f2 += vbNewLine + "tempf2_=" & t(p1)
            f2 += vbNewLine + "tempf2_*=tempf_"
            f2 += vbNewLine + "a_(" & p1.ToString & ")+=tempf2_*0.652145154862546"
        Next
        f2 += vbNewLine + "x=0.339981043584857"
        f2 += vbNewLine + "tempf_=" & f
        For p1 = 0 To n
            f2 += vbNewLine + "tempf2_=" & t(p1)
            f2 += vbNewLine + "tempf2_*=tempf_"
            f2 += vbNewLine + "a_(" & p1.ToString & ")+=tempf2_*0.652145154862546"
            ' The p+0.5 factor, (2p+1)/2, is applied inside the last node's loop after that node's
            ' term, so it scales the full four-node sum. It matches the expansion through
            ' LegendrePoly below.
            f2 += vbNewLine + "a_(" & p1.ToString & ")*=" & CDbl(p1 + 0.5).ToString
        Next
        f2 += vbNewLine + "dim ret_ as string"
        For p1 = 0 To n
            f2 += vbNewLine + "ret_+=a_(" & p1.ToString & ").tostring+"","""
        Next
        f2 += vbNewLine + "return ret_"
        f2 += vbNewLine + "end function"
        f2 = RunCode(f2)
        If f2 = "" Then Exit Sub
        f2 = Mid(f2, 1, f2.Length - 1)
        zhds = f2.Split(","c)
        ReDim s4(n)
        ReDim z1(0)
        ReDim z2(n)
        ' z2(0) starts from the degree-0 coefficient. Each later s4(pnow) adds its multiple of
        ' LegendrePoly(pnow), whose entry p1 is added into power p1.
        s4(0) = zhds(0)
        z2(0) = s4(0)
        For pnow = 1 To n
            s4(pnow) = zhds(pnow)
            ReDim z1(pnow)
            z1 = Run_Function.LegendrePoly(pnow)
            For p1 = 0 To z1.Length - 1
                z2(p1) += z1(p1) * s4(pnow)
            Next
        Next
        ' z2 holds the coefficients in the [-1, 1] variable t = (2x-b-a)/(b-a); Horner's rule in t
        ' turns them into coefficients in x.
        ReDim z1(n)
        For pnow = n To 0 Step -1
            ' This multiplies the running polynomial by t = (2x-b-a)/(b-a), running p1 downward so
            ' that z1(p1-1) still holds its old value. For n=1, a=0, b=2 and z2 = [c0, c1], the
            ' result is [c0-c1, c1], which is c0 + c1(x-1).
            For p1 = n To 1 Step -1
                z1(p1) = (z1(p1 - 1) * 2 - z1(p1) * (CDbl(b) + CDbl(a))) / (CDbl(b) - CDbl(a))
            Next
            z1(0) = -z1(0) * (CDbl(b) + CDbl(a)) / (CDbl(b) - CDbl(a)) + z2(pnow)
        Next
        z2 = z1
        f2 = ""
        ' A nonzero erro_ sets the drop threshold to 0.1^erro_, so "3" drops coefficients with
        ' absolute value up to 0.001; erro_ of 0 drops only exact zeros.
        If Math.Abs(f3) > 0 Then f3 = 0.1 ^ f3
        Do While n >= 0
            If Math.Abs(z2(n)) > f3 Then
                f2 += z2(n).ToString + "*x^" + n.ToString + "+"
            End If
            n -= 1
        Loop
        If f2 = "" Then
            f2 = "0"
        Else
            ' "*x^0" removes the constant term's power and "x^1+" shortens the linear term; both
            ' run before the trailing "+" is cut, so a linear last term is still matched.
            f2 = f2.Replace("*x^0", "")
            f2 = f2.Replace("x^1+", "x+")
            f2 = f2.Replace("+-", "-")
            If f2.EndsWith("+") Then f2 = Mid(f2, 1, f2.Length - 1)
        End If
        p1 = SymIndex(name_)
        SymsMath(1, p1) = f2
        DispSyms(p1)
    End Sub
    ''' <summary>
    ''' Returns the covariance of the paired entries of two matrices, whose first m rows are read
    ''' and which must have matching shapes.
    ''' </summary>
    Private Function Cov(ByVal x(,) As Double, ByVal y(,) As Double, ByVal m As Integer) As Double
        Dim ret As Double
        Dim i1 As Integer
        Dim j1 As Integer
        Dim cols As Integer
        cols = x.Length \ m - 1
        m = m - 1
        Dim xone As Double = 0
        Dim yone As Double = 0
        Dim mrs(,) As Double
        ReDim mrs(m, cols)
        For i1 = 0 To m
            For j1 = 0 To cols
                xone += x(i1, j1)
                yone += y(i1, j1)
            Next
        Next
        ' The means are taken over all elements; empty input gives 0/0, so the result is NaN.
        xone = xone / x.Length
        yone = yone / x.Length
        For i1 = 0 To m
            For j1 = 0 To cols
                mrs(i1, j1) = (x(i1, j1) - xone) * (y(i1, j1) - yone)
            Next
        Next
        xone = 0
        For i1 = 0 To m
            For j1 = 0 To cols
                xone += mrs(i1, j1)
            Next
        Next
        ' More than five elements divides by n-1, and otherwise by n: 6 elements divide by 5,
        ' while 4 elements divide by 4.
        If x.Length > 5 Then
            m = x.Length - 1
        Else
            m = x.Length
        End If
        ret = xone / (m)
        Return ret
    End Function
#End Region
#Region "多元寻优"
    Private Sub Searchxy(ByVal f1 As String, ByVal f2 As String, ByVal x1 As String, ByVal x2 As String, ByVal x1_0 As String, ByVal x2_0 As String, ByVal x1_end As String, ByVal x2_end As String, ByVal x1_h As String, ByVal x2_h As String, ByVal name_ As String)
        Dim i As Integer
        Dim s As String
        ' The two unknowns must be distinct and non-empty, because each becomes a declared
        ' variable in the generated code.
        If x1 = x2 Or x1 = "" Or x2 = "" Then
            DispContant("未知数名称有问题,无法求解!")
            Exit Sub
        End If
        ' Both steps default to a hundredth of their ranges, but only when x1_h is empty: x1 from
        ' 0 to 1 gives h1 = (1-0)/100.
        If x1_h = "" Then
            x1_h = "(" & x1_end & "-" & x1_0 & ")/100"
            x2_h = "(" & x2_end & "-" & x2_0 & ")/100"
        End If
        i = GetSymIndex(f1)
        If i > -1 Then f1 = SymsMath(1, i)
        ' f1 may be an expression or a handle, but f2 must be a handle, so unknown f2 text stops
        ' here with a message.
        i = GetSymIndex(f2)
        If i = -1 Then
            DispContant("无法识别的函数句柄:" & f2)
            Exit Sub
        End If
        f2 = SymsMath(1, i)
        f1 = Run_Function.GetShortFunctionExpress(f1)
        f2 = Run_Function.GetShortFunctionExpress(f2)
        s = "public function Main() as string"
        s += vbNewLine + "dim temp as double"
        s += vbNewLine + "dim temp2 as double"
        s += vbNewLine + "dim retx as double=" & x1_0
        s += vbNewLine + "dim rety as double=" & x2_0
        s += vbNewLine + "dim minerro as double"
        s += vbNewLine + "dim " & x1 & " as double"
        s += vbNewLine + "dim " & x2 & " as double"
        s += vbNewLine + "dim h1 as double=" & x1_h
        s += vbNewLine + "dim h2 as double=" & x2_h
        s += vbNewLine + "dim sk4 as double=" & x1_0
        s += vbNewLine + "dim sk3 as double=" & x2_0
        s += vbNewLine + "dim sk1 as double=" & x1_end
        s += vbNewLine + "dim sk2 as double=" & x2_end
        ' The generated code returns an empty string when a step does not point from start toward
        ' end; a zero step with distinct bounds also fails, since sign(0) is 0.
        s += vbNewLine + "if sign(sk1-sk4)<>sign(h1) or sign(sk2-sk3)<>sign(h2) then"
        s += vbNewLine + "return """""
        s += vbNewLine + "end if"
        s += vbNewLine + x1 & "=sk4"
        s += vbNewLine + x2 & "=sk3"
        ' The start point seeds minerro with f1^2+f2^2, and the strict < test keeps it unless some
        ' grid point is smaller.
        s += vbNewLine + "temp=" & f1
        s += vbNewLine + "minerro=temp*temp"
        s += vbNewLine + "temp=" & f2
        s += vbNewLine + "minerro=minerro+temp*temp"
        ' Both loops stop before reaching x1_end or x2_end, in the direction of their step, and x2
        ' restarts at x2_0 for each x1 row.
        s += vbNewLine + "while (" & x1 & "-sk1)*sign(h1)<0"
        s += vbNewLine + x2 & "=" & x2_0
        s += vbNewLine + "while (" & x2 & "-sk2)*sign(h2)<0"
        s += vbNewLine + "temp=" & f1
        s += vbNewLine + "temp2=temp*temp"
        s += vbNewLine + "temp=" & f2
        s += vbNewLine + "temp2=temp2+temp*temp"
        s += vbNewLine + "if temp2<minerro then"
        s += vbNewLine + "minerro=temp2"
        s += vbNewLine + "retx=" & x1
        s += vbNewLine + "rety=" & x2
        s += vbNewLine + "end if"
        s += vbNewLine + x2 & "+=h2"
        s += vbNewLine + "end while"
        s += vbNewLine + x1 & "+=h1"
        s += vbNewLine + "end while"
        ' The result is "x1 x2 residual" separated by spaces, where the residual is the smallest
        ' f1^2+f2^2 found.
        s += vbNewLine + "dim ret as string=retx.tostring+"" ""+rety.tostring+"" ""+minerro.tostring"
        s += vbNewLine + "return ret"
        s += vbNewLine + "end function"
        s = RunCode(s)
        If s <> "" Then
            RunComment3(s, name_)
        End If
    End Sub
#End Region
#Region "求函数的导数"
    ''' <summary>
    ''' Estimates f'(x0) with central differences at steps h, h/2 and h/4, refined by two levels of
    ''' Richardson extrapolation, and returns True only when the generated code produced text.
    ''' </summary>
    Private Function Diff2(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal h As String, ByVal name_ As String) As Boolean
        Dim ret As Boolean
        Dim res As String
        Dim i As Integer
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        res = "Public Function Main() As String" & vbNewLine
        res += "Dim " & x & " As Double" & vbNewLine
        ' g_(0), g_(1) and g_(2) are central differences at steps h, h/2 and h/4; g_(2) is written
        ' as the difference times 2/h, which equals dividing by 2*(h/4).
        res += "Dim h_ As Double=" & h & vbNewLine
        res += "dim g_(4) as double" & vbNewLine
        res += x & "=h_+" & x0 & vbNewLine
        res += "g_(0)=" & f & vbNewLine
        res += x & "=-h_+" & x0 & vbNewLine
        res += "g_(0)-=" & f & vbNewLine
        res += "g_(0)=g_(0)/(2*h_)" & vbNewLine

        res += x & "=h_/2+" & x0 & vbNewLine
        res += "g_(1)=" & f & vbNewLine
        res += x & "=-h_/2+" & x0 & vbNewLine
        res += "g_(1)-=" & f & vbNewLine
        res += "g_(1)=g_(1)/h_" & vbNewLine

        res += x & "=h_/4+" & x0 & vbNewLine
        res += "g_(2)=" & f & vbNewLine
        res += x & "=-h_/4+" & x0 & vbNewLine
        res += "g_(2)-=" & f & vbNewLine
        res += "g_(2)=g_(2)*2/h_" & vbNewLine

        ' Combining 4*D(h/2) with D(h) cancels the h^2 error term. For x^3 at x0=1 with h=0.1,
        ' D(h)=3.01 and D(h/2)=3.0025, so g_(3) is exactly 3.
        res += "g_(3)=4*g_(1)-g_(0)" & vbNewLine
        res += "g_(3)=g_(3)/3" & vbNewLine
        res += "g_(4)=4*g_(2)-g_(1)" & vbNewLine
        res += "g_(4)=g_(4)/3" & vbNewLine

        ' (16*g_(4) - g_(3))/15 cancels the h^4 term that remains after the first level.
        res += "g_(0)=16*g_(4)-g_(3)" & vbNewLine
        res += "g_(0)=g_(0)/15" & vbNewLine
        res += "Return g_(0).ToString" & vbNewLine & "End Function" & vbNewLine
        res = RunCode(res)
        If res <> "" Then
            RunComment3(res, name_)
            ret = True
        End If
        Return ret
    End Function
#End Region
#Region "单变量极小值"
    Private Function Searchx(ByVal f As String, ByVal x As String, ByVal steps As String, ByVal starts As String, ByVal ends As String, ByVal retName As String) As Boolean
        ' Only the literal texts "0" and "0.0" are rejected as a zero step.
        If steps = "0" Or steps = "0.0" Then Return False
        ' Unlike the other helpers, f is not looked up in SymsMath, so a handle name here is used
        ' as expression text.
        f = Run_Function.GetShortFunctionExpress(f)
        Dim res As String
        res = "Public Function Main() As String" & vbNewLine
        res += "Dim " & x & " As Double=" & starts & vbNewLine
        res += "Dim sk1 As Double=" & f & vbNewLine
        res += "Dim sk2 As Double=" & x & vbNewLine
        res += "Dim sk3 As Double" & vbNewLine
        ' The second probe point lies 2.34278912 past starts. Equal values at both points count as
        ' a constant f: zero returns "0", and anything else returns "".
        res += x & "=" & starts & "+2.34278912" & vbNewLine
        res += "sk3=" & f & vbNewLine
        res += "if sk3=sk1" & vbNewLine
        res += "if sk3=0 then" & vbNewLine
        res += "return Cstr(0)" & vbNewLine
        res += "else" & vbNewLine
        res += "return """"" & vbNewLine
        res += "end if" & vbNewLine
        res += "end if" & vbNewLine
        ' The scan compares |f|, so the reported point is where f comes closest to zero in the
        ' grid, not where its signed value is smallest.
        res += "sk1=abs(sk1)" & vbNewLine
        res += "For " & x & "=" & starts & " To " & ends & " Step " & steps & vbNewLine
        res += "sk3=abs(" & f & ")" & vbNewLine
        res += "If sk3<sk1 then" & vbNewLine
        res += "sk1=sk3" & vbNewLine
        res += "sk2=" & x & vbNewLine
        res += "End If" & vbNewLine
        res += "Next" & vbNewLine
        ' The result is "x |f|" separated by a space; the constant-zero case returns just "0".
        res += "Dim sk4 As String=sk2.ToString+"" """ & vbNewLine
        res += "sk4+=sk1.ToString" & vbNewLine
        res += "Return sk4" & vbNewLine & "End Function"
        res = RunCode(res)
        If res = "" Then Return False
        RunComment3(res, retName)
        Return True
    End Function
#End Region
#Region "求方程的近似解"
    Private Sub Dichotomy(ByVal f As String, ByVal x As String, ByVal starts As String, ByVal ends As String, ByVal erro_ As String, ByVal Loopn As String, ByVal name_ As String)
        Dim res As String
        Dim i As Integer
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        f = Run_Function.GetShortFunctionExpress(f)
        res = "Public Function Main() As String" & vbNewLine
        ' sk_x1 and sk_x2 bracket the root with values sk_f1 and sk_f2, while sk_x0 and sk_f0 hold
        ' the best point so far and its |f|.
        res += "dim sk_x1,sk_x2,sk_f1,sk_f2,sk_temp,sk_f0,sk_x0,sk_erro,sk_x3," & x & " as double" & vbNewLine
        res += "dim sk_loop  as integer=" & Loopn & vbNewLine
        res += "sk_x1=" & starts & vbNewLine
        res += "sk_x2=" & ends & vbNewLine
        res += "sk_erro=abs(" & erro_ & ")" & vbNewLine
        res += x & "=" & starts & vbNewLine
        res += "sk_f1=" & f & vbNewLine
        res += x & "=" & ends & vbNewLine
        res += "sk_f2=" & f & vbNewLine
        ' The best point starts at the endpoint with the smaller |f|, and a tie goes to ends.
        res += "if abs(sk_f2)>abs(sk_f1) then" & vbNewLine
        res += "sk_x0=sk_x1" & vbNewLine
        res += "sk_f0=abs(sk_f1)" & vbNewLine
        res += "else" & vbNewLine
        res += "sk_x0=sk_x2" & vbNewLine
        res += "sk_f0=abs(sk_f2)" & vbNewLine
        res += "end if" & vbNewLine

        ' When the endpoints share a sign, an endpoint within tolerance is returned; otherwise the
        ' interval is scanned for a sign change.
        res += "if sign(sk_f1)=sign(sk_f2) then" & vbNewLine
        res += "if abs(sk_f1)<=sk_erro and Double.IsInfinity(sk_f1)=false and Double.IsNaN(sk_f1)=false then" & vbNewLine
        res += "return Cstr(sk_x1)+"" ""+Cstr(sk_f1)" & vbNewLine
        res += "end if" & vbNewLine
        res += "if abs(sk_f2)<=sk_erro and Double.IsInfinity(sk_f2)=false and Double.IsNaN(sk_f2)=false then" & vbNewLine
        res += "return Cstr(sk_x2)+"" ""+Cstr(sk_f2)" & vbNewLine
        res += "end if" & vbNewLine
        ' The interval is split into Loopn pieces, and the loop condition sk_loop>1 visits only
        ' the Loopn-1 interior points.
        res += "sk_temp=(" & ends & "-(" & starts & "))/" & Loopn & vbNewLine
        res += x & "=" & starts & vbNewLine
        res += "while sk_loop>1" & vbNewLine
        res += x & "+=sk_temp" & vbNewLine
        res += "sk_x3=" & f & vbNewLine
        res += "if Double.IsInfinity(sk_x3)=false and Double.IsNaN(sk_x3)=false then" & vbNewLine
        res += "if abs(sk_x3)<=sk_erro then" & vbNewLine
        res += "return Cstr(" & x & ")+"" ""+Cstr(sk_x3)" & vbNewLine
        ' f(ends) shares the sign of f(starts), so [x, ends] also brackets a root, and bisection
        ' continues on it.
        res += "elseif sign(sk_x3)<>sign(sk_f1)" & vbNewLine
        res += "sk_x1=" & x & vbNewLine
        res += "sk_f1=sk_x3" & vbNewLine
        res += "goto A" & vbNewLine

        res += "exit while" & vbNewLine
        res += "end if" & vbNewLine
        res += "end if" & vbNewLine

        res += "sk_loop-=1" & vbNewLine

        res += "end while" & vbNewLine
        ' With no sign change found, control skips the bisection and returns the better endpoint.
        res += "Goto B" & vbNewLine

        res += "A:" & vbNewLine
        ' The scan used up sk_loop, so bisection gets a fresh budget of Loopn halvings.
        res += "sk_loop=" & Loopn & vbNewLine
        res += "end if" & vbNewLine

        res += "while sk_loop>0" & vbNewLine
        ' For x^2-2 on [0, 2], the first midpoint 1 gives -1, which becomes the best point and the
        ' new sk_x1; the next midpoint 1.5 gives 0.25, which becomes the new best and the new
        ' sk_x2.
        res += "sk_x3=(sk_x1+sk_x2)/2" & vbNewLine

        res += x & "=sk_x3" & vbNewLine
        res += "sk_temp=" & f & vbNewLine
        res += "if Double.IsInfinity(sk_temp)=false and Double.IsNaN(sk_temp)=false then" & vbNewLine
        res += "if abs(sk_temp)<sk_f0 then" & vbNewLine
        res += "sk_f0=abs(sk_temp)" & vbNewLine
        res += "sk_x0=sk_x3" & vbNewLine
        res += "if sk_f0<=sk_erro then" & vbNewLine
        res += "Exit While" & vbNewLine
        res += "end if" & vbNewLine
        res += "end if" & vbNewLine
        res += "end if" & vbNewLine
        ' The endpoint whose sign matches the midpoint is replaced, so sk_x1 and sk_x2 keep values
        ' of opposite sign.
        res += "if sign(sk_f1)=sign(sk_temp) then" & vbNewLine
        res += "sk_x1=sk_x3" & vbNewLine
        res += "sk_f1=sk_temp" & vbNewLine
        res += "else" & vbNewLine
        res += "sk_x2=sk_x3" & vbNewLine
        res += "sk_f2=sk_temp" & vbNewLine
        res += "end if" & vbNewLine
        res += "sk_loop-=1" & vbNewLine
        res += "end while" & vbNewLine
        res += "B:" & vbNewLine
        ' The second value returned is the best |f|, not the signed value.
        res += "return Cstr(sk_x0)+"" ""+Cstr(sk_f0)" & vbNewLine
        res += "End Function" & vbNewLine
        res = RunCode(res)
        If res = "" Then
            DispContant("函数执行出错")
        Else
            RunComment3(res, name_)
        End If
    End Sub
#End Region
#End Region
End Class
