' Turns user-entered argument strings into numeric and symbolic inputs and hands them to
' Run_Function solvers: nonlinear systems, penalty-function optimisation, number-filling puzzles,
' Kakuro grids and polynomials. It also runs shell commands and rewrites matched code text. Every
' routine resolves its arguments by name through GetSymIndex and GetMathIndex against the shared
' SymsMath and Math1 tables. It checks values with implicit string-to-number conversions inside
' Try blocks, and on a bad value it reports through DispContant and leaves at once. A numeric
' result is written as a matrix into the Math1 entry MathIndex gives for name_ and shown with
' 显示矩阵, and a symbolic result goes into SymsMath(1, SymIndex(name_)) and is shown with DispSyms.
Imports System.Text.RegularExpressions
Imports System.Media
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class FormNumber
    Inherits Form

#Region "变量定义区域"

#End Region


#Region "迭代求解 解非线性方程组 自定义函数"

    '解非线性方程组--Levenberg–Marquardt算法
    Private Sub NonlinArryLM(ByVal f1 As String, ByVal x1 As String, ByVal x01 As String, ByVal d0 As String, ByVal erro1 As String, ByVal loop1 As String, ByVal v1 As String, ByVal name_ As String, ByVal Type_ As Int16)
        ' Type_ chooses the solver and also which argument number the error messages cite: 0 goes
        ' to nonlin_LM, 1, 2 and -1 go to nonlin_BFS_BSM with mode 0, 1 and -1, and -2 goes to
        ' NonLinerSolve_LM, the only path that uses the factor v10.
        Dim index1 As Integer, zf1() As String
        Dim i2, j2, k2, L1 As Integer
        Dim v10 As Double
        v10 = 0
        Try
            ' The implicit conversion throws on non-numeric text, which aborts the call; a value
            ' of 0 is replaced by the default 2.5.
            v10 = v1
            If v10 = 0 Then v10 = 2.5
        Catch ex As Exception
            DispContant("放大因子有误")
            Exit Sub
        End Try
        index1 = GetSymIndex(f1)
        If index1 = -1 Then
            DispContant("第1个参数必须是符号变量,而" & f1 & "变量无法识别")
            Exit Sub
        Else
            ' f1 now holds the symbol's stored text, a comma-separated list of equations, instead
            ' of the variable's name.
            f1 = SymsMath(1, index1)
        End If
        index1 = GetSymIndex(x1)
        If index1 = -1 Then
            DispContant("第2个参数必须是符号变量,而" & x1 & "变量无法识别")
            Exit Sub
        Else
            x1 = SymsMath(1, index1)
        End If
        zf1 = f1.Split(",")
        Dim zf2() As String
        zf2 = x1.Split(",")
        ' L1 is first the last index, so x0 and d get one slot per unknown, and then it becomes
        ' the count; for "x,y,z" the arrays have length 3 and L1 ends as 3.
        L1 = zf2.Length - 1
        Dim x0(L1), d(L1) As Double
        L1 += 1
        'x0 初值设定
        index1 = GetMathIndex(x01)
        If index1 > -1 Then
            ' A matrix start value is accepted only when its element count equals the number of
            ' unknowns and it is either one row or one column; for 3 unknowns, 1x3 and 3x1 pass,
            ' it is read row by row, and a 2x2 is rejected.
            If Math1(index1).K1.Length = L1 AndAlso (Math1(index1).m = 1 Or Math1(index1).m = L1) Then
                i2 = 0
                For j2 = 0 To Math1(index1).m - 1
                    For k2 = 0 To L1 \ Math1(index1).m - 1
                        x0(i2) = Math1(index1).K1(j2, k2)
                        i2 += 1
                    Next
                Next
            Else
                DispContant("第3个参数的维数与第2个参数不对应")
                Exit Sub
            End If
        Else
            If x01 = "" Then
                '随机生成
                Dim rd As New Random(Environment.TickCount)
                L1 -= 1
                For index1 = 0 To L1
                    ' Next(-1000, 1000) yields -1000 to 999, so each start value lies between
                    ' -1.000 and 0.999 in steps of 0.001.
                    x0(index1) = rd.Next(-1000, 1000) * 0.001
                Next
            Else
                Dim v2 As Double
                Try
                    v2 = x01
                Catch ex As Exception
                    DispContant("第3个参数有误")
                    Exit Sub
                End Try
                ' L1 is lowered to serve as the last index and raised again after the If, so the d
                ' setup below still sees the count.
                L1 -= 1
                For index1 = 0 To L1
                    x0(index1) = v2
                Next
            End If
            L1 += 1
        End If
        'd初值设定和长度与zf2等长
        index1 = GetMathIndex(d0)
        If index1 > -1 Then
            If Math1(index1).K1.Length = L1 AndAlso (Math1(index1).m = 1 Or Math1(index1).m = L1) Then
                i2 = 0
                For j2 = 0 To Math1(index1).m - 1
                    For k2 = 0 To L1 \ Math1(index1).m - 1
                        d(i2) = Math1(index1).K1(j2, k2)
                        i2 += 1
                    Next
                Next
            Else
                DispContant("第4个参数的维数与第2个参数不对应")
                Exit Sub
            End If
        Else
            ' Text that converts to a number fills every element of d with it; any other text
            ' lands in the Catch and d is filled at random.
            Dim v2 As Double
            Try
                v2 = d0
                For index1 = 0 To L1 - 1
                    d(index1) = v2
                Next
            Catch ex As Exception
                '随机生成012
                Dim rd As New Random(Environment.TickCount)
                For index1 = 0 To L1 - 1
                    ' Next(1, 1000) yields 1 to 999, so each element of d lies between 0.001 and
                    ' 0.999 and is never zero.
                    d(index1) = rd.Next(1, 1000) * 0.001
                Next
            End Try
        End If
        Dim erro2 As Double

        Try
            ' A negative or non-numeric tolerance aborts, and the message names argument 5 or 4
            ' depending on which command (Type_) called this.
            erro2 = erro1
            If erro2 < 0 Then
                If Type_ = 0 Then
                    DispContant("第5个误差控制参数必须不小于0")
                    Exit Sub
                ElseIf Type_ = 1 Then
                    DispContant("第4个误差控制参数必须不小于0")
                    Exit Sub
                Else
                    DispContant("误差控制参数必须不小于0")
                End If
                Exit Sub
            End If
        Catch ex As Exception
            If Type_ = 0 Then
                DispContant("第5个误差控制参数必须不小于0")
                Exit Sub
            ElseIf Type_ = 1 Then
                DispContant("第4个误差控制参数必须不小于0")
                Exit Sub
            Else
                DispContant("误差控制参数必须不小于0")
            End If
            Exit Sub
        End Try
        Dim loop2 As Integer
        Try
            ' The iteration limit must convert to an Integer of at least 1; text such as "abc"
            ' lands in the Catch and aborts.
            loop2 = loop1
            If loop2 < 1 Then
                If Type_ = 0 Then
                    DispContant("第6个循环制参数不能小于1")
                    Exit Sub
                ElseIf Type_ = 1 Then
                    DispContant("第5个循环制参数不能小于1")
                    Exit Sub
                Else
                    DispContant("循环制参数不能小于1")
                End If
                Exit Sub
            End If
        Catch ex As Exception
            If Type_ = 0 Then
                DispContant("第6个循环制参数不能小于1")
                Exit Sub
            ElseIf Type_ = 1 Then
                DispContant("第5个循环制参数不能小于1")
                Exit Sub
            Else
                DispContant("循环制参数不能小于1")
            End If
            Exit Sub
        End Try
        If Type_ = 0 Then
            f1 = Run_Function.nonlin_LM(zf1, zf2, x0, d, erro2, loop2)
        ElseIf Type_ = 1 Then
            f1 = Run_Function.nonlin_BFS_BSM(zf1, zf2, x0, erro2, loop2, 0)
        ElseIf Type_ = 2 Then
            f1 = Run_Function.nonlin_BFS_BSM(zf1, zf2, x0, erro2, loop2, 1)
        ElseIf Type_ = -1 Then
            f1 = Run_Function.nonlin_BFS_BSM(zf1, zf2, x0, erro2, loop2, -1)
        ElseIf Type_ = -2 Then
            f1 = Run_Function.NonLinerSolve_LM(zf1, zf2, d, x0, v10.ToString, erro2.ToString, loop2.ToString, False)
        End If

        ' An empty string signals solver failure; otherwise the result is a comma list of numbers.
        If f1 = "" Then
            DispContant("求解失败,请确认你输入的函数没有错误,如果确定没有错误,请尝试更改迭代初值或者更改阻尼因子,因为当计算当中出现除0的情形,程序也会运行失败!")
            Exit Sub
        Else
            ReDim zf1(0)
            zf1 = f1.Split(",")
            ' The numbers become a 1 x n row matrix: "1.5,2" gives rt(0,0)=1.5 and rt(0,1)=2, with
            ' m set to 1 rows.
            L1 = zf1.Length - 1
            Dim rt(0, L1) As Double
            For index1 = 0 To L1
                rt(0, index1) = zf1(index1)
            Next
            index1 = MathIndex(name_)
            Math1(index1).m = 1
            Math1(index1).SetK(rt)
            显示矩阵(rt, 1, index1)
        End If
    End Sub
    '梯度投影法和罚函数法
    Private Sub PenaltyFunction(ByVal f1 As String, ByVal g1 As String, ByVal x1 As String, ByVal x01 As String, ByVal M1 As String, ByVal c1 As String, ByVal erro1 As String, ByVal Loop1 As String, ByVal a1 As String, ByVal b1 As String, ByVal erro2 As String, ByVal Loop2 As String, ByVal name_ As String)
        ' Unlike f1, g1 and x1 need not name symbols: an unknown name is used as the single
        ' constraint or single variable text.
        Dim i1 As Integer, SymIndex1 As Integer
        Dim fx As String
        Dim a, b, c As Double
        Dim gx(0) As String, L1 As Integer
        Dim xx1_(0) As String, x00(0) As Double
        '读取目标函数
        SymIndex1 = GetSymIndex(f1)
        If SymIndex1 > -1 Then fx = SymsMath(1, SymIndex1)
        '约束条件G方程组
        SymIndex1 = GetSymIndex(g1)
        If SymIndex1 = -1 Then
            gx(0) = g1
        Else
            gx = SymsMath(1, SymIndex1).Split(",")
        End If
        '初值设定
        SymIndex1 = GetSymIndex(x1)
        If SymIndex1 = -1 Then
            xx1_(0) = x1
        Else
            xx1_ = SymsMath(1, SymIndex1).Split(",")
        End If
        ' x00 gets one slot per variable name, whichever way xx1_ was obtained.
        ReDim x00(xx1_.Length - 1)
        SymIndex1 = GetMathIndex(x01)
        If SymIndex1 = -1 Then
            Dim xx As Double
            Try
                ' A plain number given as the start value is copied into every variable.
                xx = x01
            Catch ex As Exception
                DispContant("无法识别的初始参数:" & x01)
                Exit Sub
            End Try
            For SymIndex1 = 0 To xx1_.Length - 1
                x00(SymIndex1) = xx
            Next
        Else
            Dim i2, L2, L3, j2 As Integer
            L2 = Math1(SymIndex1).m
            L3 = Math1(SymIndex1).K1.Length \ L2 - 1
            L2 -= 1
            ' The matrix is read row by row until every variable has a value; surplus elements are
            ' ignored. Two Exit For statements are needed because each one leaves only its own
            ' loop. For a 2x2 matrix and 3 variables, x00 receives (0,0), (0,1) and (1,0).
            i1 = 0
            L1 = xx1_.Length
            For j2 = 0 To L2
                For i2 = 0 To L3
                    x00(i1) = Math1(SymIndex1).K1(j2, i2)
                    i1 += 1
                    If i1 = L1 Then Exit For
                Next
                If i1 = L1 Then Exit For
            Next
            ' When the matrix has fewer elements than variables, the remaining slots get this
            ' fixed constant; a 1x1 matrix with 3 variables fills x00(1) and x00(2) this way.
            While i1 < L1
                x00(i1) = 0.12328352385255
                i1 += 1
            End While

        End If
        Dim M2 As Double
        Dim loopCount1, loopCount2 As Integer
        Dim erro11, erro22 As Double
        '罚因子
        Try
            ' Each parameter is converted and range-checked in turn: the penalty factor must be
            ' above 0 and its growth coefficient above 1. Both tolerances must be non-negative, a
            ' above 1 and b strictly between -1 and 0.
            M2 = M1
        Catch ex As Exception
            DispContant("错误的罚因子参数:" & M1)
            Exit Sub
        End Try
        If M2 <= 0 Then
            DispContant(M1 & "罚因子参数必须大于0")
            Exit Sub
        End If
        Try
            c = c1
        Catch ex As Exception
            DispContant("错误的罚因子参数的递增系数:" & c1)
            Exit Sub
        End Try
        If c <= 1 Then
            DispContant(c1 & "罚因子参数的递增系数必须大于1")
            Exit Sub
        End If
        '误差参数
        Try
            erro11 = erro1
        Catch ex As Exception
            DispContant("错误的误差控制参数:" & erro1)
            Exit Sub
        End Try
        If erro11 < 0 Then
            DispContant(erro1 & "误差控制参数必须是非负数")
            Exit Sub
        End If
        '循环次数
        Try
            loopCount1 = Loop1
        Catch ex As Exception
            DispContant("错误的循环次数控制参数:" & Loop1)
            Exit Sub
        End Try
        Try
            erro22 = erro2
        Catch ex As Exception
            DispContant("错误的误差控制参数:" & erro2)
            Exit Sub
        End Try
        If erro22 < 0 Then
            DispContant(erro2 & "误差控制参数必须是非负数")
            Exit Sub
        End If
        '循环次数
        Try
            loopCount2 = Loop2
        Catch ex As Exception
            DispContant("错误的循环次数控制参数:" & Loop2)
            Exit Sub
        End Try
        'a
        Try
            a = a1
        Catch ex As Exception
            DispContant("错误的放大因子参数:" & a1)
            Exit Sub
        End Try
        If a <= 1 Then
            DispContant(a1 & "放大因子参数必须大于1")
            Exit Sub
        End If
        'b
        Try
            b = b1
        Catch ex As Exception
            DispContant("错误的缩减因子参数:" & b1)
            Exit Sub
        End Try
        If b <= -1 Or b >= 0 Then
            DispContant(b1 & "缩减因子参数应该所在范围为(-1,0)")
            Exit Sub
        End If
        ' The arguments go in a different order from this sub's parameters: the second tolerance
        ' and loop pair sits beside a and b, and the first loop and tolerance pair follows M2 and
        ' c.
        fx = Run_Function.PenaltyFunction(fx, xx1_, x00, a, b, erro22, loopCount2, M2, c, loopCount1, erro11, gx)
        If fx = "" Then
            DispContant("函数求解失败,请仔细检查你输入的参数是否有误。如果确保无误,请尝试更改初始迭代值,因为当程序中出现除0的情况时也会求解失败. ")
            Exit Sub
        Else
            xx1_ = fx.Split(",")
            SymIndex1 = MathIndex(name_)
            ' loopCount1 and loopCount2 are reused here as the last index and the loop counter for
            ' building the 1 x n result row.
            loopCount1 = xx1_.Length - 1

            Dim returnValue(0, loopCount1) As Double
            For loopCount2 = 0 To loopCount1
                returnValue(0, loopCount2) = xx1_(loopCount2)
            Next
            Math1(SymIndex1).m = 1
            Math1(SymIndex1).SetK(returnValue)
            显示矩阵(returnValue, 1, SymIndex1)
        End If

    End Sub
    ''' <summary>
    ''' IsType chooses the puzzle routine: 1 goes to FillNumberGame, 2 to FillNumberGame4, and -1
    ''' and -2 to FillNumberGame2Or8 with the flag False or True. The string result is stored as a
    ''' symbol, not a matrix.
    ''' </summary>
    Private Sub FillNumberGame(ByVal data As String, ByVal equ As String, ByVal type1 As String, ByVal erro1 As String, ByVal name_ As String, ByVal IsType As Int16)
        Dim i1 As Integer = GetMathIndex(data)
        If i1 = -1 Then
            DispContant("第1个参数必须是行数为1的矩阵变量")
            Exit Sub
        End If
        If Math1(i1).m <> 1 Then
            DispContant("第1个参数必须是行数为1的矩阵变量")
            Exit Sub
        End If
        ' Only a single-row matrix is accepted, so the data can be copied straight from row 0 into
        ' v1.
        Dim v1(Math1(i1).K1.Length - 1) As Double, i2 As Integer
        For i2 = 0 To Math1(i1).K1.Length - 1
            v1(i2) = Math1(i1).K1(0, i2)
        Next
        Dim v0, er4 As Double
        Try
            v0 = equ
        Catch ex As Exception
            DispContant("第2个参数必须是数据变量")
            Exit Sub
        End Try
        Try
            er4 = erro1
        Catch ex As Exception
            DispContant("第3个参数必须是数据变量")
            Exit Sub
        End Try
        If er4 < 0 Then
            DispContant("第3个误差参数必须不小于0")
            Exit Sub
        End If
        Try
            ' The implicit string-to-Integer conversion rounds a fractional entry such as "2.5"
            ' instead of rejecting it, so only results below 1 are refused.
            i2 = type1
        Catch ex As Exception
            DispContant("第4个参数必须是正整数")
            Exit Sub
        End Try
        If i2 < 1 Then
            DispContant("第4个参数必须是正整数")
            Exit Sub
        End If
        Dim sdsd() As Double
        If IsType = 1 Then
            equ = Run_Function.FillNumberGame(True, v1, "", 0, v0, i2, er4)
        ElseIf IsType = 2 Then
            ' sdsd is a zero-filled array with the same length as the data, and for this branch
            ' the second argument goes on as its text rather than as v0.
            ReDim sdsd(v1.Length - 1)
            equ = Run_Function.FillNumberGame4(v1, sdsd, i2, er4, equ, 0)
        ElseIf IsType = -1 Then
            equ = Run_Function.FillNumberGame2Or8(v1, v0, i2, er4, False)
        ElseIf IsType = -2 Then
            equ = Run_Function.FillNumberGame2Or8(v1, v0, i2, er4, True)
        End If
        ' An empty result means the routine found no solution.
        If equ = "" Then
            DispContant("本算式无解")
            Exit Sub
        End If
        i1 = SymIndex(name_)
        SymsMath(1, i1) = equ
        DispSyms(i1)
    End Sub
    ''' <summary>
    ''' 神奇的Kakuro数独,或称Cross-Sum算式
    ''' </summary>
    ''' <param name="UpData"></param>
    ''' <param name="DownData"></param>
    ''' <param name="Ret"></param>
    ''' <param name="name_"></param>
    ''' <remarks></remarks>
    Private Sub Kakuro(ByVal UpData As String, ByVal DownData As String, ByVal Ret As String, ByVal name_ As String)
        Dim index1 As Integer, i2, j2, L1, L2 As Integer
        Dim result1(0, 0), value1(0, 0), value2(0, 0) As Short
        Dim value0(0, 0) As Double
        ' UpData is required, while DownData and Ret are optional; when they are left out, value1
        ' and value2 stay zero-filled after the ReDim.
        index1 = GetMathIndex(UpData)
        If index1 = -1 Then
            DispContant("无法识别的矩阵变量:" & UpData)
            Exit Sub
        End If
        L1 = Math1(index1).m
        Math1(index1).GetK(value0)
        ' L1 and L2 become the last row and column indices; a 4x5 matrix gives L1=3 and L2=4.
        L2 = value0.Length \ L1 - 1
        L1 -= 1
        ReDim value1(L1, L2), value2(L1, L2), result1(L1, L2)
        ' DoubleToInteger fills the Short array and returns False when a value does not fit, which
        ' aborts the call.
        If Not Run_Function.DoubleToInteger(value0, L1, L2, result1) Then
            DispContant("矩阵变量" & UpData & "里的数据超出范围")
            Exit Sub
        End If
        If DownData <> "" Then
            index1 = GetMathIndex(DownData)
            If index1 = -1 Then
                DispContant("无法识别的矩阵变量:" & DownData)
                Exit Sub
            End If
            ' An optional matrix must match UpData in both row count and total element count,
            ' which together fix its column count.
            If Math1(index1).m <> L1 + 1 Or Math1(index1).K1.Length <> value0.Length Then
                DispContant("矩阵变量" & UpData & "与" & DownData & "维数不一致")
                Exit Sub
            End If
            Math1(index1).GetK(value0)
            If Not Run_Function.DoubleToInteger(value0, L1, L2, value1) Then
                DispContant("矩阵变量" & DownData & "里的数据超出范围")
                Exit Sub
            End If
        End If
        If Ret <> "" Then
            index1 = GetMathIndex(Ret)
            If index1 = -1 Then
                DispContant("无法识别的矩阵变量:" & Ret)
                Exit Sub
            End If
            If Math1(index1).m <> L1 + 1 Or Math1(index1).K1.Length <> value0.Length Then
                DispContant("矩阵变量" & UpData & "与" & Ret & "维数不一致")
                Exit Sub
            End If
            Math1(index1).GetK(value0)
            If Not Run_Function.DoubleToInteger(value0, L1, L2, value2) Then
                DispContant("矩阵变量" & Ret & "里的数据超出范围")
                Exit Sub
            End If
        End If

        ' index1 is reused as a success flag. On success the answer is read back from value2,
        ' which was passed in and is copied into value0 below.
        If Run_Function.Kakuro(value2, value1, result1, L1, L2) Then
            index1 = 1
        Else
            index1 = 0
        End If

        If index1 <> 1 Then
            DispContant("本Kakuro数独无解或者其本身就不满足Kakuro数独格式要求！")
            Exit Sub
        Else
            ' value0 has the grid's shape here, because every matrix that was loaded into it had
            ' to match the UpData dimensions.
            For i2 = 0 To L1
                For j2 = 0 To L2
                    value0(i2, j2) = value2(i2, j2)
                Next
            Next
            index1 = MathIndex(name_)
            L1 += 1
            Math1(index1).m = L1
            Math1(index1).SetK(value0)
            显示矩阵(value0, L1, index1)
        End If
    End Sub

    Private Sub Cmd(ByVal comment() As String)
        Dim str, s As String, index0, index1 As Integer
        Dim p As Process
        Try
            p = New Process()
            ' The loop walks backward and replaces, in place, every argument that names a symbol
            ' with that symbol's text; this also changes the caller's array.
            index0 = comment.Length
            While index0 > 0
                index0 -= 1
                index1 = GetSymIndex(comment(index0))
                If index1 > -1 Then comment(index0) = SymsMath(1, index1)
            End While
            ' stdin and stdout are redirected without a window, so the commands can be piped in
            ' one line at a time; the final "exit" ends cmd so its output stream closes.
            p.StartInfo.CreateNoWindow = True       '不出现cmd运行窗体   
            p.StartInfo.RedirectStandardInput = True
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.UseShellExecute = False
            p.StartInfo.FileName = "cmd.exe"
            p.Start()
            For index0 = 0 To comment.Length - 1
                p.StandardInput.WriteLine(comment(index0))
            Next
            p.StandardInput.WriteLine("exit")   '执行完命令后退出命令
            ' Output is collected while the process runs; the process is stopped if it has not
            ' exited after 10 seconds.
            Dim output = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(10000) Then p.Kill()
            ' output.Result blocks until the output stream ends, which happens after cmd exits or
            ' is killed.
            Dim reader As New IO.StringReader(output.Result)
            While reader.Peek() <> -1
                s = reader.ReadLine
                If s <> "" Then
                    ' A line with '>' after its first character is treated as a prompt echo. A
                    ' blank line is placed before it, and it is shown from the '>' onward after
                    ' "Cmd:": "C:\work>dir" has '>' at index 7, and Mid from position 8 gives
                    ' "Cmd:>dir".
                    index0 = s.IndexOf(">")
                    If index0 > 0 Then
                        str &= vbCrLf
                        s = "Cmd:" & Mid(s, index0 + 1, s.Length - index0)
                    End If
                    str &= vbCrLf & s

                End If
            End While
            DispContant(str)
        Catch ex As Exception
            DispContant("cmd命令执行出错")
        Finally
            ' The process object is disposed on every path, including when starting it throws.
            If p IsNot Nothing Then p.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' 三种类型的多项式
    ''' </summary>
    ''' <param name="n_"></param>
    ''' <param name="x"></param>
    ''' <param name="type_"></param>
    ''' <param name="name_"></param>
    ''' <remarks></remarks>
    Private Sub PolyGet(ByVal n_ As String, ByVal x As String, ByVal type_ As String, ByVal name_ As String)
        Dim index1, n As Integer, i1, j1, L1, L2 As Integer
        Try
            ' n must be a non-negative integer; text that fails conversion is reported with the
            ' data-not-recognised message.
            n = n_
            If n < 0 Then
                DispContant("次方参数必须是非负整数")
                Exit Sub
            End If
        Catch ex As Exception
            DispContant(n_ & "数据无法识别")
            Exit Sub
        End Try
        ' With x left out, GetPoly is called with the flag False and returns the polynomial as
        ' text, which is stored as a symbol.
        If x = "" Then
            '符号
            x = Run_Function.GetPoly(n, 1, type_, 0, False)
            index1 = SymIndex(name_)
            SymsMath(1, index1) = x
            DispSyms(index1)
        Else
            Dim rtValue(0, 0), uuu, xx As Double
            index1 = GetMathIndex(x)
            If index1 > -1 Then
                L1 = Math1(index1).m
                ' The element count divided by the row count gives the column count; it is exact
                ' because K1 is a full m-row array.
                L2 = Math1(index1).K1.Length / L1 - 1
                L1 -= 1
                ReDim rtValue(L1, L2)
                For i1 = 0 To L1
                    For j1 = 0 To L2
                        uuu = Math1(index1).K1(i1, j1)
                        ' The return value is ignored and uuu is read back after the call as the
                        ' polynomial's value at that element.
                        Run_Function.GetPoly(n, 1, type_, uuu, True)
                        rtValue(i1, j1) = uuu
                    Next
                Next
            Else
                '数据
                Try
                    xx = x
                Catch ex As Exception
                    DispContant(x & "数据无法识别")
                    Exit Sub
                End Try
                ' For a single number L1 is never set and stays 0, so the L1 += 1 below gives a
                ' 1x1 result.
                Run_Function.GetPoly(n, 1, type_, xx, True)
                rtValue(0, 0) = xx
            End If
            index1 = MathIndex(name_)
            L1 += 1
            Math1(index1).m = L1
            Math1(index1).SetK(rtValue)
            显示矩阵(rtValue, L1, index1)
        End If
    End Sub
    Private Sub PolyGet2(ByVal n_ As String, ByVal r_ As String, ByVal x_ As String, ByVal name_ As String, ByVal Type_ As Integer)
        Dim index1, j1, i1 As Integer
        Dim n As Double
        Try
            ' CInt rounds a fractional order to the nearest integer and stores it in a Double;
            ' only a negative or non-numeric order is rejected.
            n = CInt(n_)
            If n < 0 Then
                DispContant("第一个参数必须是不小于0的整数")
                Exit Sub
            End If
        Catch ex As Exception
            DispContant("第一个参数必须是不小于0的整数")
            Exit Sub
        End Try
        Dim r As Double
        Try
            r = r_

        Catch ex As Exception
            DispContant("第二个参数必须是数据变量")
            Exit Sub
        End Try
        Dim rtValue(,) As Double
        ' Type_ values 1, 2, 3 and -1 map to the GetPoly type codes "17", "18", "19" and "-1",
        ' with r passed as the second argument on every path.
        If x_ = "" Then
            If Type_ = 1 Then
                ' The symbolic form uses the value argument 1.0 and the flag False, and the
                ' returned text replaces n_ before being stored under name_.
                n_ = Run_Function.GetPoly(n, r, "17", 1.0, False)
            ElseIf Type_ = 2 Then
                n_ = Run_Function.GetPoly(n, r, "18", 1.0, False)
            ElseIf Type_ = 3 Then
                n_ = Run_Function.GetPoly(n, r, "19", 1.0, False)
            ElseIf Type_ = -1 Then
                n_ = Run_Function.GetPoly(n, r, "-1", 1.0, False)
            End If
            index1 = SymIndex(name_)
            SymsMath(1, index1) = n_
            DispSyms(index1)
        Else
            Dim uu, L1, L2 As Integer, v0 As Double

            index1 = GetMathIndex(x_)
            ReDim rtValue(0, 0)
            ' A name that is not a matrix is converted as a number, so the result is a 1x1 matrix
            ' and L2 is set to 1 row.
            If index1 = -1 Then
                '两种都不是,只可能是数据变量
                Try
                    v0 = x_
                Catch ex As Exception
                    DispContant("第三个参数无法识别:" & x_)
                    Exit Sub
                End Try
                If Type_ = 1 Then
                    Run_Function.GetPoly(n, r, "17", v0, True)
                ElseIf Type_ = 2 Then
                    Run_Function.GetPoly(n, r, "18", v0, True)
                ElseIf Type_ = 3 Then
                    Run_Function.GetPoly(n, r, "19", v0, True)
                ElseIf Type_ = -1 Then
                    Run_Function.GetPoly(n, r, "-1", v0, True)
                End If

                rtValue(0, 0) = v0
                L2 = 1
            Else
                ' Here L2 holds the rows and L1 the last column index, the reverse of PolyGet;
                ' each element is evaluated and read back from v0.
                L2 = Math1(index1).m
                L1 = Math1(index1).K1.Length \ L2 - 1
                L2 -= 1
                ReDim rtValue(L2, L1)
                For uu = 0 To L2
                    For j1 = 0 To L1
                        v0 = Math1(index1).K1(uu, j1)
                        If Type_ = 1 Then
                            Run_Function.GetPoly(n, r, "17", v0, True)
                        ElseIf Type_ = 2 Then
                            Run_Function.GetPoly(n, r, "18", v0, True)
                        ElseIf Type_ = 3 Then
                            Run_Function.GetPoly(n, r, "19", v0, True)
                        ElseIf Type_ = -1 Then
                            Run_Function.GetPoly(n, r, "-1", v0, True)
                        End If

                        rtValue(uu, j1) = v0
                    Next
                Next
                L2 += 1
            End If

            index1 = MathIndex(name_)
            Math1(index1).m = L2
            Math1(index1).SetK(rtValue)
            显示矩阵(rtValue, L2, index1)

        End If

    End Sub
    Private Function RunMyCode_Reg(ByVal temp As Match) As String
        ' Newlines in the matched text become ';', and the second pass turns every ';', including
        ' ones already present, into '#', so both separators end up as '#'.
        Dim s = RegReplace(temp.Value, "\n", ";")
        Return RegReplace(s, ";", "#")
    End Function
#End Region
End Class
