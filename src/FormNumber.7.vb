Imports System
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Text
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Integrates f over [a,b] with a fixed 10-point Gauss-Legendre rule. It does this by
    ''' generating the source of a VB `Main` function, running it through RunCode, and passing any
    ''' non-empty text result to RunComment3 under name_. A failed run gives an empty string, and
    ''' then nothing is passed on.
    ''' </summary>
    Private Sub GaussLegender(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal name_ As String)
        '高斯勒让德积分
        Dim shortindex As Integer = GetSymIndex(f)
        ' If f is the name of a stored symbol, it is replaced by the expression text kept in row 1
        ' of SymsMath.
        If shortindex > -1 Then
            f = SymsMath(1, shortindex)
        End If
        ' f2 keeps the expression before it is remapped and shortened. The constant-function test
        ' below uses f2 so that it evaluates f directly in the original variable.
        Dim f2 As String = f
        ' Whole-word replacement of x by (a+b+x*(b-a))/2 maps the node range [-1,1] onto [a,b].
        ' For example, with a=0 and b=2, x=-1 gives 0 and x=1 gives 2. The x inside the
        ' replacement stays as the variable that the generated code sets to each node.
        f = RegReplace(f, "\b" & x & "\b", "((" & a & "+" & b & "+" & x & "*(" & b & "-" & a & ")" & ")/2)")
        f = Run_Function.GetShortFunctionExpress(f)
        Dim fun As String = "public function Main() as string"

        ' The generated code declares the integration variable under the caller's name, so the
        ' expression text can reference it as written.
        fun &= ChrW(13) & ChrW(10) & "dim " & x & " as double"

        fun &= ChrW(13) & ChrW(10) & "dim sk1 as double"
        fun &= ChrW(13) & ChrW(10) & "dim sk2 as double"

        ' The expression is evaluated at two fixed probe points. If both results are equal, f is
        ' treated as constant, and the generated code returns value*(b-a) without using the
        ' quadrature. For example, a constant 3 on [1,4] gives 9.
        fun &= ChrW(13) & ChrW(10) & x & "=" & "12.45378625"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f2

        fun &= ChrW(13) & ChrW(10) & x & "=" & "3.746821354"
        fun &= ChrW(13) & ChrW(10) & "sk1=" & f2
        fun &= ChrW(13) & ChrW(10) & "if sk1=sk2 then"
        fun &= ChrW(13) & ChrW(10) & "sk1*=(" & b & "-" & a & ")"
        fun &= ChrW(13) & ChrW(10) & "Return Cstr(sk1)"
        fun &= ChrW(13) & ChrW(10) & "end if"

        ' The accumulator is reset because sk1 still holds the probe value.
        fun &= ChrW(13) & ChrW(10) & "sk1=0"

        ' Each block evaluates the remapped f at one node, multiplies by that node's weight and
        ' adds the product into sk1. The nodes come as five ± pairs that share weights, so the
        ' rule covers [-1,1] symmetrically.
        fun &= ChrW(13) & ChrW(10) & x & "=" & "0.973906528517167"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.0666713443087"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "0.865063366688989"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.149451349150576"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "0.679409568299024"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.219086362515982"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "0.433395394129247"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.269266719309996"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "0.148874338981631"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.295524224714753"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "-0.973906528517167"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.0666713443087"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "-0.865063366688989"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.149451349150576"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "-0.679409568299024"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.219086362515982"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "-0.433395394129247"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.269266719309996"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        fun &= ChrW(13) & ChrW(10) & x & "=" & "-0.148874338981631"
        fun &= ChrW(13) & ChrW(10) & "sk2=" & f
        fun &= ChrW(13) & ChrW(10) & "sk2*=0.295524224714753"
        fun &= ChrW(13) & ChrW(10) & "sk1+=sk2"

        ' Multiplying by (b-a)/2 accounts for the change of variable. The weights sum to about 2,
        ' so a constant c yields about c*(b-a).
        fun &= ChrW(13) & ChrW(10) & "sk1*=(" & b & "-" & a & ")/2"
        fun &= ChrW(13) & ChrW(10) & "Return sk1.ToString" & ChrW(13) & ChrW(10) & "End Function"
        ' RunCode receives the whole generated function text and returns its string result. An
        ' empty string is treated as failure.
        fun = RunCode(fun)
        If fun <> "" Then
            RunComment3(fun, name_)
        End If
    End Sub
    ''' <summary>
    ''' Integrates by filling a template file with the call's arguments and running it as code.
    ''' Returns False only when the template file is missing. The template is read from the
    ''' application directory.
    ''' </summary>
    Private Function Cortez(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n As String, ByVal retname As String) As Boolean
        Dim shortindex As Integer = GetSymIndex(f)
        If shortindex <> -1 Then
            f = SymsMath(1, shortindex)
        End If
        Dim filename As String = ApplicationDirectoryName & "IntegralCortez.sym"
        If My.Computer.FileSystem.FileExists(filename) Then
            ' The variable filename is reused to hold the template's text once the file has been
            ' found.
            filename = My.Computer.FileSystem.ReadAllText(filename, System.Text.Encoding.Default)
            f = Run_Function.GetShortFunctionExpress(f)
            ' The placeholders are substituted in a fixed order, with @f last. The argument texts
            ' for n, a, b and x are themselves still scanned by later replacements, while the
            ' function text inserted last is left untouched.
            filename = RegReplace(filename, "@n", n)
            filename = RegReplace(filename, "@a", a)
            filename = RegReplace(filename, "@b", b)
            filename = RegReplace(filename, "@x", x)
            filename = RegReplace(filename, "@f", f)
            filename = RunCode(filename)
            ' A failed run leaves the result empty. The function then exits with the default
            ' return value of False, without storing anything.
            If filename = "" Then Exit Function
            RunComment3(filename, retname)
            Return True
        Else
            DispContant("文件丢失:" & filename)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Finds a root of f by Aitken-accelerated fixed-point iteration, through Aitken_Call. It
    ''' stores the result text under retname, or shows an error message when the generated code
    ''' returns an empty string.
    ''' </summary>
    Private Sub Aitken(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal ero As String, ByVal n As String, ByVal retname As String)
        Dim shortindex As Integer = GetSymIndex(f)
        If shortindex <> -1 Then
            f = SymsMath(1, shortindex)
        End If
        f = Aitken_Call(f, x, x0, ero, n)
        If f <> "" Then
            RunComment3(f, retname)
            Exit Sub
        End If
        DispContant("函数执行出错。请查看参数是否设置错误" & ChrW(13) & ChrW(10))
    End Sub
    ''' <summary>
    ''' Builds and runs a `Main` function that iterates g(x)=f(x)+x, whose fixed point is a root of
    ''' f. Each step applies the Aitken delta-squared formula. The function returns "root residual"
    ''' separated by a space, or an empty string on failure.
    ''' </summary>
    Private Function Aitken_Call(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal ero As String, ByVal n As String) As String
        '赫萨迭代法 加速收敛法
        f = Run_Function.GetShortFunctionExpress(f)
        Dim g As String = "Public Function Main() As String" & ChrW(13) & ChrW(10)
        g &= "Dim " & x & " As Double" & ChrW(13) & ChrW(10)
        g &= "Dim sk6 As integer=" & n & ChrW(13) & ChrW(10)
        g &= "Dim sk1 As Double" & ChrW(13) & ChrW(10)
        g &= "Dim sk2 As Double" & ChrW(13) & ChrW(10)
        g &= "Dim sk3 As Double" & ChrW(13) & ChrW(10)
        g &= "Dim sk4 As Double" & ChrW(13) & ChrW(10)
        g &= "Dim sk5 As Double" & ChrW(13) & ChrW(10)
        g &= "Dim sk0 As Double=" & x0 & ChrW(13) & ChrW(10)
        g &= "Dim sk7 As Double=abs(" & ero & ")" & ChrW(13) & ChrW(10)
        ' The two probe evaluations use f before "+x" is appended. If f has the same value at both
        ' points it is treated as constant: zero returns "0" (every x is a root), and any other
        ' constant returns an empty string (no root).
        g &= x & "=" & "10.23779" & ChrW(13) & ChrW(10)
        g &= "sk3=" & f & ChrW(13) & ChrW(10)
        g &= x & "=" & "3.542791" & ChrW(13) & ChrW(10)
        g &= "sk1=" & f & ChrW(13) & ChrW(10)
        g &= "if sk3=sk1 then" & ChrW(13) & ChrW(10)
        g &= "if sk3=0 then" & ChrW(13) & ChrW(10)
        g &= "return Cstr(0)" & ChrW(13) & ChrW(10)
        g &= "else" & ChrW(13) & ChrW(10)
        g &= "return """"" & ChrW(13) & ChrW(10)
        g &= "end If" & ChrW(13) & ChrW(10)
        g &= "end If" & ChrW(13) & ChrW(10)
        ' From here on, f denotes g(x)=f(x)+x. For example, f(x)=0.5*(3-x) gives g(x)=0.5x+1.5,
        ' whose fixed point is 3.
        f &= "+" & x
        '对于tx_设初值step0
        g &= x & "=" & "sk0" & ChrW(13) & ChrW(10)
        ' One step computes x1=g(x0), x2=g(x1), then x0 + ... as x2-(x2-x1)^2/(x2-2*x1+x0). Traced
        ' with the example above from x0=1: x1=2, x2=2.5, and the estimate is 2.5-0.25/(-0.5)=3,
        ' which is exact for a linear g.
        g &= "sk1=" & f & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk1" & ChrW(13) & ChrW(10)
        g &= "sk2=" & f & ChrW(13) & ChrW(10)
        g &= "sk2=sk2-(sk2-sk1)*(sk2-sk1)/(sk2-2*sk1+sk0)" & ChrW(13) & ChrW(10)
        g &= "sk4=sk2" & ChrW(13) & ChrW(10) '赋值最小值
        g &= "sk3=abs(sk2-sk0)" & ChrW(13) & ChrW(10)
        g &= "sk5=sk3" & ChrW(13) & ChrW(10)
        ' The loop runs while the last step is larger than abs(ero). sk6 starts at n and is
        ' decremented first, so at most n further steps run. sk4 keeps the estimate from the
        ' smallest step seen, not necessarily the last one.
        g &= "while sk3>sk7" & ChrW(13) & ChrW(10)
        g &= "sk6-=1" & ChrW(13) & ChrW(10)
        g &= "if sk6<0 then" & ChrW(13) & ChrW(10)
        g &= "Exit While" & ChrW(13) & ChrW(10)
        g &= "End if" & ChrW(13) & ChrW(10)
        g &= "sk0=sk2" & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk0" & ChrW(13) & ChrW(10)
        g &= "sk1=" & f & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk1" & ChrW(13) & ChrW(10)
        g &= "sk2=" & f & ChrW(13) & ChrW(10)
        g &= "sk2=sk2-(sk2-sk1)*(sk2-sk1)/(sk2-2*sk1+sk0)" & ChrW(13) & ChrW(10)
        g &= "sk3=abs(sk2-sk0)" & ChrW(13) & ChrW(10)
        g &= "if sk3<sk5 then" & ChrW(13) & ChrW(10)
        g &= "sk5=sk3" & ChrW(13) & ChrW(10)
        g &= "sk4=sk2" & ChrW(13) & ChrW(10)
        g &= "end if" & ChrW(13) & ChrW(10)
        g &= "end while" & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk4" & ChrW(13) & ChrW(10)
        ' Because f now ends in "+x", appending "-x" evaluates the original f at the best
        ' estimate. The result is reported as the residual.
        g &= "sk1=" & f & "-" & x & ChrW(13) & ChrW(10)
        g &= "Return sk4.tostring+"" ""+sk1.tostring" & ChrW(13) & ChrW(10) & "End function"

        g = RunCode(g)
        Return g
    End Function

    ''' <summary>
    ''' Newton-type root search through Root_Call. Returns False when the generated code yields
    ''' nothing, and otherwise stores the "root value" text under retname and returns True.
    ''' </summary>
    Private Function Root(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal erro As String, ByVal n As String, ByVal retname As String) As Boolean
        Dim shortindex As Integer = GetSymIndex(f)
        If shortindex <> -1 Then
            f = SymsMath(1, shortindex)
        End If
        f = Root_Call(f, x, x0, erro, n)
        If f = "" Then Return False
        RunComment3(f, retname)
        Return True
    End Function
    ''' <summary>
    ''' Generates and runs a `Main` function that estimates the slope of f by a finite difference.
    ''' It then takes two Newton steps per iteration with that slope, and returns "root f(root)"
    ''' separated by a space.
    ''' </summary>
    Private Function Root_Call(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal erro As String, ByVal n As String) As String
        f = Run_Function.GetShortFunctionExpress(f)
        Dim g As String = "Public Function Main() As String" & ChrW(13) & ChrW(10)
        g &= "Dim " & x & " As Double" & ChrW(13) & ChrW(10)
        g &= "dim sk0 as double=" & x0 & ChrW(13) & ChrW(10)
        g &= "dim sk1 as double" & ChrW(13) & ChrW(10)
        g &= "dim sk2 as double" & ChrW(13) & ChrW(10)
        g &= "dim sk3 as double" & ChrW(13) & ChrW(10)
        g &= "dim ysk1 as double" & ChrW(13) & ChrW(10)
        g &= "dim sk4 as double" & ChrW(13) & ChrW(10)
        g &= "dim sk5 as double" & ChrW(13) & ChrW(10)
        g &= "dim sk6 as double" & ChrW(13) & ChrW(10)
        g &= "dim sk7 as double" & ChrW(13) & ChrW(10)
        g &= "dim sk8 as integer=" & n & ChrW(13) & ChrW(10)
        ' sk8 limits the number of extra iterations to n, and sk9 is the tolerance taken as a
        ' positive value.
        g &= "dim sk9 as double=abs(" & erro & ")" & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk0" & ChrW(13) & ChrW(10)
        g &= "sk3=" & f & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk0+sk3" & ChrW(13) & ChrW(10)
        g &= "ysk1=" & f & ChrW(13) & ChrW(10)
        ' The slope is estimated as (f(x0+h)-f(x0))/h with the step h equal to f(x0) itself, so
        ' the step shrinks as f approaches zero.
        g &= "ysk1=(ysk1-sk3)/sk3" & ChrW(13) & ChrW(10)
        ' The first Newton step gives sk2. The second step reuses the same slope at sk2 to give
        ' sk1. For example, with f(x)=x-2 and x0=0: h=-2, slope=1, sk2=2, f(sk2)=0, sk1=2, and the
        ' step is 2.
        g &= "sk2=sk0-sk3/ysk1" & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk2" & ChrW(13) & ChrW(10)
        g &= "sk4=" & f & ChrW(13) & ChrW(10)
        g &= "sk1=sk2-sk4/ysk1" & ChrW(13) & ChrW(10)
        g &= "sk7=sk1" & ChrW(13) & ChrW(10)
        g &= "sk5=abs(sk1-sk0)" & ChrW(13) & ChrW(10)
        g &= "sk6=sk5" & ChrW(13) & ChrW(10)
        ' The loop continues while the combined step is larger than the tolerance. sk7 and sk6
        ' track the estimate with the smallest step, and that estimate is the one returned.
        g &= "while sk5>sk9" & ChrW(13) & ChrW(10)
        g &= "sk8-=1" & ChrW(13) & ChrW(10)
        g &= "if sk8<0 then" & ChrW(13) & ChrW(10)
        g &= "exit while" & ChrW(13) & ChrW(10)
        g &= "end if" & ChrW(13) & ChrW(10)
        g &= "sk0=sk1" & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk0" & ChrW(13) & ChrW(10)
        g &= "sk3=" & f & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk0+sk3" & ChrW(13) & ChrW(10)
        g &= "ysk1=" & f & ChrW(13) & ChrW(10)
        g &= "ysk1=(ysk1-sk3)/sk3" & ChrW(13) & ChrW(10)
        g &= "sk2=sk0-sk3/ysk1" & ChrW(13) & ChrW(10)
        g &= x & "=" & "sk2" & ChrW(13) & ChrW(10)
        g &= "sk4=" & f & ChrW(13) & ChrW(10)
        g &= "sk1=sk2-sk4/ysk1" & ChrW(13) & ChrW(10)
        g &= "sk5=abs(sk1-sk0)" & ChrW(13) & ChrW(10)
        g &= "if sk5<sk6 then" & ChrW(13) & ChrW(10)
        g &= "sk7=sk1" & ChrW(13) & ChrW(10)
        g &= "sk6=sk5" & ChrW(13) & ChrW(10)
        g &= "end if" & ChrW(13) & ChrW(10)
        g &= "end while" & ChrW(13) & ChrW(10)
        ' The reported value is f at the best estimate, so a caller can judge how close it is to a
        ' root.
        g &= x & "=" & "sk7" & ChrW(13) & ChrW(10)
        g &= "sk4=" & f & ChrW(13) & ChrW(10)
        g &= "return sk7.tostring+"" ""+sk4.tostring" & ChrW(13) & ChrW(10) & "end function"
        g = RunCode(g)
        Return g
    End Function
    ''' <summary>
    ''' Applies the named elementary function element-wise to a stored matrix or a numeric literal,
    ''' and stores the result as matrix name_. Returns False only when comment is not a known
    ''' function or a is neither a matrix name nor a number. Domain errors are shown as messages and
    ''' return True without storing anything.
    ''' </summary>
    Private Function MathCalculate(ByVal comment As String, ByVal a As String, ByVal name_ As String) As Boolean
        '传入函数指令，对a执行
        Dim ex As Integer = GetMathIndex(a), i As Integer, j As Integer
        ' a2 is filled by GetK when a names a matrix. Otherwise it stays 1x1 and holds the parsed
        ' number, with the row count left at 1.
        Dim a2(0, 0) As Double
        Dim Math1_m As Integer = 1
        If ex <> -1 Then
            Math1_m = Math1(ex).m
            Math1(ex).GetK(a2)
        Else
            Try
                a2(0, 0) = CDbl(a)
            Catch ex1 As Exception
                Return False
            End Try
        End If
        ' The column bound is derived from the total element count. For example, a 3x4 matrix has
        ' Length 12 and m=3, so l=3. Math1_m then becomes 2, so both values serve as inclusive
        ' loop bounds.
        Dim l As Integer = a2.Length \ Math1_m - 1
        Math1_m -= 1
        Try
            Select Case comment
                Case "abs"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Abs(a2(i, j))
                        Next
                    Next
                Case "acos"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            ' The input is checked before it is transformed. A value outside
                            ' [-1,1] stops the whole call with a message, and the partly
                            ' transformed a2 is discarded.
                            If Math.Abs(a2(i, j)) > 1 Then
                                DispContant("acos函数不能接收" & a2(i, j).ToString & "这个参数,因为acos运算对象只能在[-1,1]之间.")
                                Return True
                            End If
                            a2(i, j) = Math.Acos(a2(i, j))
                        Next
                    Next
                Case "asin"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            If Math.Abs(a2(i, j)) > 1 Then
                                DispContant("asin函数不能接收" & a2(i, j).ToString & "这个参数,因为asin运算对象只能在[-1,1]之间.")
                                Return True
                            End If
                            a2(i, j) = Math.Asin(a2(i, j))
                        Next
                    Next
                Case "atan"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Atan(a2(i, j))
                        Next
                    Next
                Case "ceiling"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Ceiling(a2(i, j))
                        Next
                    Next
                Case "cos"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Run_Function.Cos(a2(i, j))
                        Next
                    Next
                Case "cosh"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Cosh(a2(i, j))
                        Next
                    Next
                Case "exp"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Exp(a2(i, j))
                        Next
                    Next
                Case "floor"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Floor(a2(i, j))
                        Next
                    Next
                ' "log" and "ln" share one branch and both give the natural logarithm.
                Case "log", "ln"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            If a2(i, j) <= 0 Then
                                DispContant(comment & "函数不能接收" & a2(i, j).ToString & "参数")
                                Return True
                            End If
                            a2(i, j) = Math.Log(a2(i, j))
                        Next
                    Next
                Case "log10"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            If a2(i, j) <= 0 Then
                                DispContant("log10函数不能接收" & a2(i, j).ToString & "参数")
                                Return True
                            End If
                            a2(i, j) = Math.Log10(a2(i, j))
                        Next
                    Next
                Case "round"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Round(a2(i, j))
                        Next
                    Next
                ' Math.Sign throws on NaN, and that exception is handled by the Catch below.
                Case "sign"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Sign(a2(i, j))
                        Next
                    Next
                Case "sin"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Run_Function.Sin(a2(i, j))
                        Next
                    Next
                Case "sinh"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Sinh(a2(i, j))
                        Next
                    Next
                Case "sqrt"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            If a2(i, j) < 0 Then
                                DispContant("sqrt函数不能接收" & a2(i, j).ToString & "参数")
                                Return True
                            End If
                            a2(i, j) = Math.Sqrt(a2(i, j))
                        Next
                    Next
                Case "tan"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Run_Function.Tan(a2(i, j))
                        Next
                    Next
                Case "tanh"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Tanh(a2(i, j))
                        Next
                    Next
                Case "truncate"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Truncate(a2(i, j))
                        Next
                    Next
                ' These reciprocal forms use Double division, so a zero denominator yields an
                ' infinity rather than an exception. That infinity is stored as the result.
                Case "cot"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / Run_Function.Tan(a2(i, j))
                        Next
                    Next
                Case "acot"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Atan(1 / a2(i, j))
                        Next
                    Next
                Case "coth"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / Math.Tanh(a2(i, j))
                        Next
                    Next
                ' In VB, the / operator always produces a Double, so 1 / 2 here is 0.5, not 0.
                Case "acoth"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / 2 * Math.Log((a2(i, j) + 1) / (a2(i, j) - 1))
                        Next
                    Next
                Case "csc"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / Run_Function.Sin(a2(i, j))
                        Next
                    Next
                Case "sec"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / Run_Function.Cos(a2(i, j))
                        Next
                    Next
                Case "asinh"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Log(a2(i, j) + Math.Sqrt((a2(i, j) ^ 2 + 1)))
                        Next
                    Next
                Case "acosh"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Log(a2(i, j) + Math.Sqrt((a2(i, j) ^ 2 - 1)))
                        Next
                    Next
                Case "atanh"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / 2 * Math.Log((a2(i, j) + 1) / (1 - (a2(i, j))))
                        Next
                    Next
                Case "asec"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Acos(1 / a2(i, j))
                        Next
                    Next
                Case "acsc"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = Math.Asin(1 / a2(i, j))
                        Next
                    Next
                ' The argument is first replaced by its reciprocal, and then the inverse-cosh
                ' logarithm formula is applied to it.
                Case "asech"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / a2(i, j)
                            a2(i, j) = Math.Log(a2(i, j) + Math.Sqrt((a2(i, j) ^ 2 - 1)))
                        Next
                    Next
                Case "acsch"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / a2(i, j)
                            a2(i, j) = Math.Log(a2(i, j) + Math.Sqrt((a2(i, j) ^ 2 + 1)))
                        Next
                    Next
                Case "sech"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / Math.Cosh(a2(i, j))
                        Next
                    Next
                Case "csch"
                    For i = 0 To Math1_m
                        For j = 0 To l
                            a2(i, j) = 1 / Math.Sinh(a2(i, j))
                        Next
                    Next
                ' An unknown function name returns False with a2 untouched, leaving the call for
                ' other handling by the caller.
                Case Else
                    Return False
            End Select


        Catch ex2 As Exception
            ' Any exception in the element loops is reported and still returns True, so nothing is
            ' stored.
            DispContant(comment & "函数执行期间数据出现了问题.请仔细检查你变量的数据是否合适本函数进行计算.")
            Return True
        End Try
        ' The target slot is looked up only after success, so a failed computation never touches
        ' the matrix named name_.
        i = MathIndex(name_)
        ' The row count is restored to a count (it was lowered to an upper bound earlier) before
        ' it is saved with the data.
        Math1_m += 1
        Math1(i).m = CShort(Math1_m)
        Math1(i).SetK(a2)
        显示矩阵(a2, Math1_m, i)
        Return True
    End Function
    ''' <summary>
    ''' Looks up the symbol named f in SymsMath and converts its expression into a matrix through
    ''' SymToMatrix_. On success it displays the matrix. An unknown name or a failed conversion
    ''' shows a message instead.
    ''' </summary>
    Private Sub SymToMatrix(ByVal f As String, ByVal Name_ As String)
        ' SymsMath has two rows (names in row 0, expressions in row 1), so half its Length is the
        ' column count.
        Dim i As Integer = SymsMath.Length \ 2
        ' The index is decremented before each test, so the columns are scanned from last to index
        ' 1. Column 0 is never matched. For example, 5 columns checks 4, 3, 2, 1.
        Do While i >= 2
            i -= 1
            If SymsMath(0, i) = f Then
                ' The variable i is reused to hold the Math1 slot returned by SymToMatrix_, where
                ' -1 signals that the conversion failed.
                i = SymToMatrix_(SymsMath(1, i), Name_)
                If i = -1 Then
                    DispContant("symtomatrix函数接收的符号数据有误")
                    Exit Sub
                End If
                Dim A2(0, 0) As Double
                Math1(i).GetK(A2)
                显示矩阵(A2, Math1(i).m, i)
                Exit Sub
            End If
        Loop
        ' This is reached only when no scanned column's name equals f.
        DispContant("symtomatrix函数接收的符号句柄有误")
    End Sub
End Class
