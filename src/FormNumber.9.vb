' Runs a console-style calculator in a rich text box. Pressing Enter takes the last line, or the
' whole box for a matrix literal, strips comments and trailing semicolons, and routes the command
' to one of several paths: MATLAB pass-through, matrix literals, symbol creation, cmd(...),
' function calls, expressions, ranges or plain assignments. Numeric results go into the Math1
' array of Matrix objects. Slot 0 holds ans, which can be reset but is never removed. Symbol
' variables go into SymsMath, which keeps names in row 0 and values in row 1. Commands are
' appended to the History file when it is set, and IsDispConstant records whether a result should
' be displayed.
Imports System.Text.RegularExpressions
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    '命令历史文件地址
    '是否显示赋值结果命令
    '矩阵类
    '符号数组
    '调用matlab

    Private Sub PolyValue(ByVal ks As String, ByVal values As String, ByVal x As String, ByVal name_ As String)
        '书写多项式的值
        Dim Index, i, j As Integer
        'Index为变量的索引
        '创建多项式矩阵
        Dim value1(0, 0) As Double
        '获得Index对应的矩阵
        Index = GetMathIndex(ks)
        ' Coefficients come from a matrix variable first. Only when no matrix has that name is ks
        ' looked up as a symbol and parsed as a polynomial in the variable x.
        If Index = -1 Then
            Index = GetSymIndex(ks)
            If Index = -1 Then DispContant("无法识别的句柄:" & ks) : Exit Sub
            '将多项式的符号变量转换为数字矩阵
            If PolyGetMatrixFromSym(SymsMath(1, Index), x, value1) = False Then DispContant("错误的符号多项式:" & ks) : Exit Sub
        Else
            ' Coefficients must form a single row, highest power first, because the Horner loop
            ' below reads value1(0, k) in that order.
            If Math1(Index).m > 1 Then
                DispContant("多项式系数矩阵必须是行数为1的矩阵")
                Exit Sub
            End If
            Math1(Index).GetK(value1)
        End If
        '创建要求的值的矩阵
        Dim value2(0, 0) As Double
        Dim m, n, k As Integer
        Dim value3 As Double
        m = 0
        ' The points may be a matrix variable or one literal number; a number becomes a 1x1 grid
        ' with m = n = 0.
        Index = GetMathIndex(values)
        If Index = -1 Then
            Try
                value2(0, 0) = CDbl(values)
            Catch ex As Exception
                DispContant("无法识别的矩阵或数字变量:" & values)
                Exit Sub
            End Try
            n = 0
        Else
            m = Math1(Index).m
            Math1(Index).GetK(value2)
            ' The column count comes from the element count before m becomes the last row index. A
            ' 2x3 matrix gives n = 6 \ 2 - 1 = 2, then m = 1.
            n = value2.Length \ m - 1
            m = m - 1
        End If

        For i = 0 To m
            For j = 0 To n
                ' Horner's rule, writing each result over its input point. Coefficients [1, 2, 3]
                ' at 2 give 1, then 1*2+2 = 4, then 4*2+3 = 11, which is x^2+2x+3 at 2.
                value3 = value1(0, 0)
                For k = 1 To value1.Length - 1
                    value3 = value3 * value2(i, j) + value1(0, k)
                Next
                value2(i, j) = value3
            Next
        Next
        ' m goes back to a row count, so the stored result has the same shape as the points.
        m = m + 1

        Index = MathIndex(name_)
        Math1(Index).m = m
        Math1(Index).SetK(value2)
        显示矩阵(value2, m, Index)
    End Sub
    Private Sub PolyRun(ByVal f1 As String, ByVal f2 As String, ByVal Type_ As UShort, ByVal Name_ As String)
        '多项式四则运算，Type_=1 加法 2 减法 3 乘法 4 除法 5 余 6 最大公约数（高斯法）(由于无法分解因式，所以，放弃了最小公倍数)
        Dim Index, Index2 As Integer

        Dim value1(0, 0) As Double '创建多项式矩阵
        Dim value2(0, 0) As Double '创建多项式矩阵
        '将多项式的符号变量转换为数字矩阵

        Index = GetSymIndex(f1)
        ' Both operands must be symbol variables holding polynomials in x. If either is unknown or
        ' fails to parse, the method returns without any message.
        If Index = -1 Then Exit Sub
        f1 = SymsMath(1, Index)
        Index2 = GetSymIndex(f2)
        If Index2 = -1 Then Exit Sub
        f2 = SymsMath(1, Index2)
        If PolyGetMatrixFromSym(f1, "x", value1) = False Then Exit Sub
        If PolyGetMatrixFromSym(f2, "x", value2) = False Then Exit Sub
        Dim value3(0, 0) As Double

        '进行计算
        If Type_ = 1 Then
            Index = PolyAddandSub(value1, value2, value3, True)
        ElseIf Type_ = 2 Then
            Index = PolyAddandSub(value1, value2, value3, False)
        ElseIf Type_ = 3 Then
            Index = Run_Function.Math_Matrix_PolyMul(value1, value2, value3)
        ElseIf Type_ = 4 Then
            Index = Run_Function.Math_Matrix_PolyDiv(value1, value2, Nothing, value3, 10)
        ElseIf Type_ = 5 Then
            Index = Run_Function.Math_Matrix_PolyMod(value1, value2, value3, 10)
        Else
            ' Every Type_ other than 1 to 5, not only 6, reaches this GCD branch.
            Index = Run_Function.Math_Matrix_PolyGCF(value1, value1.Length, value2, value2.Length, value3, 10)
        End If

        ' Index now holds the chosen routine's return value, which PolyShow receives together with
        ' the result coefficients to build the polynomial text.
        f2 = PolyShow(value3, Index)

        '保留数据
        Index = SymIndex(Name_)
        ' The result is kept as polynomial text under Name_, so it can feed later polynomial
        ' commands.
        SymsMath(1, Index) = f2

        DispSyms(Index)
    End Sub
    Private Sub die(ByVal name_ As String)
        ' With "all", the symbol table is cut back to one empty column and the matrices to a
        ' single 1x1 zero named ans.
        If name_ = "all" Then
            ReDim SymsMath(1, 0)
            ReDim Math1(0)
            Math1(0) = New Matrix
            Math1(0).Name = "ans"
            Math1(0).m = 1
            Dim k(0, 0) As Double
            Math1(0).SetK(k)

            DispContant("变量清除完毕")
            Exit Sub
        End If
        Dim index, j As Integer
        ' Symbols are searched before matrices, so when both tables hold the name, only the symbol
        ' is removed.
        index = GetSymIndex(name_)
        If index = -1 Then
            index = GetMathIndex(name_)
            If index = -1 Then DispContant("无法识别的变量名称:" & name_) : Exit Sub
            Dim k(0, 0) As Double
            ' Slot 0 is ans and is never removed; clearing it only resets it to a 1x1 zero.
            If index = 0 Then
                Math1(0).m = 1
                Math1(0).SetK(k)
            Else
                j = Math1.Length - 1
                ' The last matrix's row count, name and elements move into the freed slot and the
                ' array shrinks by one, so order is not kept: clearing a from [ans, a, b, c]
                ' leaves [ans, c, b].
                If index < j Then
                    Math1(index).m = Math1(j).m
                    Math1(index).Name = Math1(j).Name

                    Math1(j).GetK(k)
                    Math1(index).SetK(k)
                End If
                j = j - 1

                ReDim Preserve Math1(j)
            End If
        Else
            ' SymsMath has two rows, so its last column index is half its length minus one. A
            ' removed symbol is replaced by the last one in the same swap-and-shrink way.
            j = SymsMath.Length \ 2 - 1
            If index < j Then
                SymsMath(0, index) = SymsMath(0, j)
                SymsMath(1, index) = SymsMath(1, j)
            End If
            j = j - 1
            ReDim Preserve SymsMath(1, j)
        End If

        DispContant(name_ & ":变量已经清除")
    End Sub

    Private Sub 粘贴ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles 粘贴ToolStripMenuItem10.Click
        ' Pasting goes through Paste_Rixh rather than the box's own Paste, the same as the Ctrl+V
        ' shortcut below.
        Paste_Rixh(RichTextBox_math1, Clipboard.GetText, True)
    End Sub

    Private Sub 复制ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles 复制ToolStripMenuItem10.Click
        RichTextBox_math1.Copy()
    End Sub

    Private Sub 剪切ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles 剪切ToolStripMenuItem10.Click
        RichTextBox_math1.Cut()
    End Sub

    Private Sub 清空ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles 清空ToolStripMenuItem10.Click
        RichTextBox_math1.Clear()
    End Sub

    Private Sub 全选ToolStripMenuItem10_Click(sender As Object, e As EventArgs) Handles 全选ToolStripMenuItem10.Click
        RichTextBox_math1.SelectAll()
    End Sub

    Public Sub RichTextBox_math1_KeyDown(sender As Object, e As KeyEventArgs) Handles RichTextBox_math1.KeyDown

        Dim Str1 As String

        If e.KeyValue = Keys.Enter Then
            If RichTextBox_math1.Lines.Length = 0 Then Exit Sub
            ' Only the last line is the command. Comments after // are cut, spaces after ] or ;
            ' and repeated semicolons are removed, so the ending checks below see the real last
            ' character.
            Str1 = RichTextBox_math1.Lines(RichTextBox_math1.Lines.Length - 1)  '获得最后一行的内容
            '消除行后的注释
            Str1 = RegReplace(Str1, "//.*", "")
            '消除，定义时多余的空格 
            Str1 = RegReplace(Str1, "(?<=]|;) +", "")
            '消除多余的空分号
            Str1 = RegReplace(Str1, ";{2,}", ";")




            If Str1 = "" Then Exit Sub '如果最后一行无内容，就退出

            ' A line closing a matrix literal can end input spread over several lines, so the
            ' whole box text, with comments removed, is used instead.
            If Str1.EndsWith("]") = True Or Str1.EndsWith("];") = True Then
                Str1 = RegReplace(RichTextBox_math1.Text, "//.*", "")
            End If

            ' Text without a line feed goes to the single-line runner; otherwise RunMyCode picks
            ' out what it needs itself.
            If Str1.IndexOf(vbLf) = -1 Then
                Me.RunMyCode_(Str1, True, e)
            Else
                RunMyCode(Str1, e) '如果是多行统一处理，所以必须在函数中排除单行情况
            End If
        ElseIf e.KeyCode = Keys.V And e.Modifiers = Keys.Control Then
            ' The default paste is suppressed so the text is not inserted twice.
            Paste_Rixh(RichTextBox_math1, Clipboard.GetText, True)
            e.SuppressKeyPress = True
        ElseIf e.KeyValue = Keys.Down Or e.KeyValue = Keys.Up Then
            ' While ListBox1 is shown, Down and Up move focus into it, selecting its first or last
            ' item, and the caret in the box does not move.
            If ListBox1.Visible = True Then
                e.SuppressKeyPress = True
                If e.KeyValue = Keys.Down Then
                    ListBox1.SelectedIndex = 0
                Else
                    ListBox1.SelectedIndex = ListBox1.Items.Count - 1
                End If
                ListBox1.Focus()
                Exit Sub
            End If
            e.SuppressKeyPress = False

            Exit Sub


        ElseIf e.KeyCode = Keys.F1 Then
            Button_Express_Click(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            Button_Close_Click(Nothing, Nothing)

        End If
    End Sub
    Private Sub RunMyCode(ByVal str1 As String, ByRef e As KeyEventArgs)

        ' The input is lower-cased, tabs become spaces and one leading space is dropped. Str_D
        ' keeps this form, before constants are substituted, for the history file.
        str1 = StrConvSK(str1.ToLower).Replace(vbTab, " ")
        If str1.StartsWith(" ") Then
            str1 = Mid(str1, 2, str1.Length - 1)
        End If
        Dim Str_D As String
        Str_D = str1
        ' pi, π and e become numeric literals only as whole words; in 1e5 the e sits between word
        ' characters, so exponents are untouched.
        str1 = RegReplace(str1, "\bπ\b", "3.14159265358979")
        str1 = RegReplace(str1, "\bpi\b", "3.14159265358979")
        str1 = RegReplace(str1, "\be\b", "2.71828182845905")

        Dim I As Integer
        Dim Str2 As String
        I = InStrRev(str1, vbLf)
        Str2 = Mid(str1, I + 1, str1.Length - I).TrimStart.ToLower
        I = str1.Length
        IsDispConstant = True
        ' Trailing semicolons and spaces are stripped. Any trailing semicolon turns result display
        ' off through IsDispConstant.
        Do While I > 0
            If str1.EndsWith(";") = True Then
                IsDispConstant = False
                I = I - 1
                str1 = Mid(str1, 1, I)
            ElseIf str1.EndsWith(" ") = True Then
                I = I - 1
                str1 = Mid(str1, 1, I)
            Else
                Exit Do
            End If
        Loop
        ' An active Matlab object takes priority over every other kind of command.
        If Matlab Is Nothing = False Then
            MatlabRun(str1)
        ElseIf str1.EndsWith("]") = True Then
            获得矩阵(str1)  '获得矩阵
        ElseIf str1.EndsWith("""") = True Then
            创建符号变量(str1)
            If History <> "" Then My.Computer.FileSystem.WriteAllText(History, vbCrLf & Str_D, True)
        ElseIf str1.IndexOf("""") > -1 Then
            ' An unclosed quote is closed before the symbol is created, so x="x+1 is handled as
            ' x="x+1".
            str1 = str1 & """"
            创建符号变量(str1)
            If History <> "" Then My.Computer.FileSystem.WriteAllText(History, vbCrLf & Str_D, True)
        ElseIf str1.EndsWith(")") = True Then
            'cmd命令行


            I = InStrRev(str1, vbLf)
            If I > 0 Then
                Str2 = Mid(str1, I + 1, str1.Length - I)
            Else
                Str2 = str1
            End If
            Str2 = Str2.ToLower
            Str2 = Str2.Replace(" ", "")

            ' For cmd(a,b), Mid keeps the characters from position 5 up to the closing bracket,
            ' giving a,b, which is split on commas. cmd() is too short and is reported as an
            ' error.
            If Str2.StartsWith("cmd(") = True Then
                If Str2.Length > 5 Then
                    Str2 = Mid(Str2, 5, Str2.Length - 5)
                    Cmd(Str2.Split(","))
                    Exit Sub
                Else
                    DispContant(vbCrLf & "cmd使用出错")
                    Exit Sub
                End If
            Else
                Dim reg1 As New Regex("[\+\*\/\\\^]")
                ' An operator other than minus with no comma means an expression. A comma, or no
                ' minus at all, means a function call such as f(1,2) or sin(-1). A minus next to a
                ' bracket, as in a-(b), means an expression, and anything else is a call.
                If reg1.IsMatch(Str2) = True And Str2.IndexOf(",") = -1 Then  '执行命令3
                    执行命令3(str1, e)
                    ' 执行命令3 writes its own history line, so these branches return before the write
                    ' below.
                    Exit Sub
                ElseIf Str2.IndexOf(",") <> -1 Or Str2.IndexOf("-") = -1 Then '执行命令2 

                    执行命令2(str1, e)
                ElseIf Str2.IndexOf("-(") <> -1 Or Str2.IndexOf(")-") <> -1 Then
                    '表达式输入模式
                    执行命令3(str1, e)
                    Exit Sub
                Else                                                          '执行命令2
                    执行命令2(str1, e)
                End If
            End If
            If History <> "" Then My.Computer.FileSystem.WriteAllText(History, vbCrLf & Str_D, True)

        ElseIf str1.EndsWith("clc") = True Then
            ' clc counts only on its own or right after a line feed, which is the character three
            ' places before the end; abcclc does nothing.
            If str1 = "clc" Then
            ElseIf Asc(Mid(str1, str1.Length - 3, 1)) <> 10 Then
                Exit Sub
            End If
            RichTextBox_math1.Clear()
            ListBox1.Hide()
            If e Is Nothing = False Then
                ' Suppressing the key keeps Enter from adding a newline to the cleared box.
                e.SuppressKeyPress = True
            End If
            If History <> "" Then My.Computer.FileSystem.WriteAllText(History, vbCrLf & Str_D, True)
        Else
            I = InStrRev(RichTextBox_math1.Text, "]")
            ' If the last [ comes after the last ], a matrix literal is still open, so nothing
            ' runs and the user can keep typing rows.
            If I < InStrRev(RichTextBox_math1.Text, "[") Then Exit Sub
            str1 = str1.Replace(" ", "")
            I = InStrRev(str1, vbLf)
            If I > 0 Then
                ' A trailing line feed means the last line is empty.
                If I = str1.Length Then Exit Sub
                str1 = Mid(str1, I + 1, str1.Length - I).TrimStart
            ElseIf str1 = "" Then
                Exit Sub
            End If
            str1 = StrConvSK(str1).ToLower
            执行命令3(str1, e)
        End If
    End Sub

    Private Sub GammaP(ByVal a As String, ByVal b As String, ByVal value As String, ByVal name_ As String)
        '不完全gamma函数

        Dim a_, b_ As Double
        ' a and b must be plain numbers. The third argument may be a matrix variable or a number,
        ' and the function is applied to each element.
        Try
            a_ = CDbl(a)
        Catch ex As Exception
            DispContant("错误的数字变量:" & a)
            Exit Sub
        End Try
        Try
            b_ = CDbl(b)
        Catch ex As Exception
            DispContant("错误的数字变量:" & b)
            Exit Sub
        End Try
        Dim value3 As Boolean

        Dim value2(0, 0) As Double

        Dim l As Integer
        l = GetMathIndex(value)
        Dim m, n, i, k As Integer
        If l = -1 Then
            Try
                value2(0, 0) = CDbl(value)
            Catch ex As Exception
                DispContant("错误的数字或矩阵变量:" & value)
                Exit Sub
            End Try
            m = 0
            n = 0
        Else
            Math1(l).GetK(value2)
            m = Math1(l).m
            n = value2.Length \ m - 1
            m = m - 1
        End If

        For i = 0 To m
            For k = 0 To n
                ' value3 tells whether the gamma routine accepted the input; on the first failure
                ' the method stops and nothing is stored under name_.
                value2(i, k) = Run_Function.GammaP(a_, b_, value2(i, k), value3)
                If value3 = False Then
                    DispContant("数据超出gamma函数范围(内部调用gamma函数):" & a)
                    Exit Sub
                End If
            Next
        Next
        l = MathIndex(name_)
        Math1(l).m = m + 1
        Math1(l).SetK(value2)
        显示矩阵(value2, m + 1, l)
    End Sub
    Private Sub MatlabRun(ByVal comment As String)
        '用于执行matlab命令
        '如果是多行，返回最后一行的结果
        '如果是表达式，返回表达式结果
        comment = Run_Function.Trim_(comment)

        Dim I As Integer
        Dim ValueStr As String

        ' For a matrix literal, everything from the start of the line holding the last [ through
        ' the end is sent, so a literal spread over several lines reaches Matlab whole.
        If comment.EndsWith("]") = True Then
            I = InStrRev(comment, "[")
            If I = 0 Then DispContant("输入数据有误") : Exit Sub
            I = InStrRev(Mid(comment, 1, I), vbLf)
            ValueStr = Mid(comment, I + 1, comment.Length - I)
        Else
            '选择最后一行
            I = InStrRev(comment, vbLf)
            ValueStr = Mid(comment, I + 1, comment.Length - I)
            Dim reg As New Regex("[\+\-\*\/\\\'\(\)]")
            ' A last line with no operator, bracket or quote is not sent while a [ is still
            ' unclosed, so the literal can be completed first.
            If reg.IsMatch(ValueStr) = False Then
                I = InStrRev(comment, "[")
                Dim J As Integer
                J = InStrRev(comment, "]")
                If J < I Then
                    Exit Sub
                End If
            End If
        End If




        ' clc and the matlab(on) and matlab(off) switches are handled here and never passed to
        ' Matlab.
        Select Case ValueStr
            Case "clc"
                RichTextBox_math1.Clear()
                Exit Sub
            Case "matlab(off)"
                MatlabONorOFF("off")
                Exit Sub
            Case "matlab(on)"
                MatlabONorOFF("on")
                Exit Sub
        End Select
        ' Anything else is executed by the Matlab object, and its text output is trimmed and
        ' displayed.
        comment = Matlab.Execute(ValueStr)

        comment = Run_Function.Trim_(comment)
        DispContant(comment)
    End Sub
    Private Sub RunComment3(ByVal Comment As String, ByVal Name As String)
        '执行命令3

        Comment = RegReplace(Comment, " {2,}", " ")

        Dim v1(), v2() As String
        Dim i, j As Integer
        Dim value1(,) As Double

        'i 为行，j为列
        If Comment.IndexOf(";") <> -1 Then
            ' Rows split on semicolons when there are any, otherwise on line feeds, and values
            ' split on single spaces after runs of spaces collapse. For 1 2;3 4 this gives m = 1,
            ' n = 1 and a 2x2 matrix.
            v1 = Comment.Split(";")
        Else
            v1 = Comment.Split(vbLf)
        End If
        v1(0) = Run_Function.Trim_(v1(0))
        v2 = v1(0).Split(" ")

        Dim m, n As Integer
        m = v1.Length - 1 'i 为行，j为列
        ' The column count is taken from the first row. Extra values in later rows are ignored. A
        ' shorter row throws, and the method reports the error without storing anything.
        n = v2.Length - 1
        ' An empty last token in the first row is not counted as a column.
        If v2(n) = "" Then n = n - 1
        ReDim value1(m, n)
        Try
            For i = 0 To m
                v1(i) = Run_Function.Trim_(v1(i))
                v2 = v1(i).Split(" ")
                For j = 0 To n
                    value1(i, j) = CDbl(v2(j))
                Next
            Next
        Catch ex As Exception
            DispContant("数据有误")
            Exit Sub
        End Try
        '进行赋值处理
        i = MathIndex(Name)
        Math1(i).m = m + 1
        Math1(i).SetK(value1)

        显示矩阵(value1, m + 1, i)
    End Sub
    Private Sub 执行命令3(ByVal Strtemp As String, ByRef e As KeyEventArgs)
        '单行的数据输入用：执行命令3

        '将数据写到文档中
        If History <> "" Then My.Computer.FileSystem.WriteAllText(History, vbCrLf & Strtemp, True)

        '负责处理用户的命令（行命令）
        Dim I, I1 As Integer
        Dim Name As String
        Dim value As String


        ' Only the last line is run.
        I1 = InStrRev(Strtemp, vbLf)
        Strtemp = Mid(Strtemp, I1 + 1, Strtemp.Length - I1)

        I1 = Strtemp.IndexOf("=")

        ' An = at position 0 is not treated as an assignment. For a=3, IndexOf gives 1, so Name is
        ' a and value starts at character 3, giving 3.
        If I1 > 0 Then
            If I1 = Strtemp.Length Then Exit Sub
            Name = Mid(Strtemp, 1, I1)
            value = Mid(Strtemp, I1 + 2, Strtemp.Length - I1 - 1)
        ElseIf FunctionName(Strtemp) = True Then
            Helpommant(Strtemp, e)
            Exit Sub
        Else
            If Strtemp = "iloveyou" Then
                I_Love_You("ans")
                Exit Sub
            End If
            value = Strtemp
            Name = "ans"
        End If
        ' A name rejected by NameIsApply ends the command without storing anything.
        If NameIsApply(Name) = False Then Exit Sub

        ' A colon selects the range branch; otherwise full-width operators are first turned into
        ' their ASCII forms.
        I1 = value.IndexOf(":")
        If I1 = -1 Then
            value = value.Replace("＋", "+")
            value = value.Replace("－", "-")
            value = value.Replace("×", "*")
            value = value.Replace("÷", "/")

            Dim Strtemp2 As String = value


            ' Exponent-form numbers such as 1e-3 become | so their sign is not read as an
            ' operator. The marker still sends the text to MatrixExpress, so such a number is
            ' evaluated as an expression.
            value = RegReplace(value, "\b\d+(\.\d+|)e(\+|\-|)\d+\b", "|")

            value = value.Replace("+", "|")
            value = value.Replace("-", "|")
            value = value.Replace("*", "|")
            value = value.Replace("\", "|")
            value = value.Replace("/", "|")
            value = value.Replace("^", "|")
            value = value.Replace("(", "|")
            value = value.Replace(")", "|")


            Dim ks As Integer
            ' Any | left means an operator or bracket was present. MatrixExpress then evaluates
            ' the untouched Strtemp2 into Name and returns its index, or -1 on failure.
            If value.IndexOf("|") > -1 Then
                ks = Run_Function.MatrixExpress(Strtemp2, Name)
                If ks = -1 Then
                    DispContant("表达式有误")
                    Exit Sub
                End If
                显示矩阵(Math1(ks).K1, Math1(ks).m, ks)
                Exit Sub

            End If
            ' A bare name copies a symbol first, then a matrix, under the target name.
            I1 = GetSymIndex(value)

            Dim vs2(0, 0) As Double

            If I1 > -1 Then
                value = SymsMath(1, I1)
                I1 = SymIndex(Name)
                SymsMath(1, I1) = value
                DispSyms(I1)

                Exit Sub
            Else
                I1 = GetMathIndex(value)
                If I1 > -1 Then
                    Math1(I1).GetK(vs2)
                    I = Math1(I1).m
                    I1 = MathIndex(Name)
                    Math1(I1).m = I
                    Math1(I1).SetK(vs2)
                    显示矩阵(vs2, I, I1)
                    Exit Sub
                ElseIf value.EndsWith("'") Then
                    value = Mid(value, 1, value.Length - 1) '进行转置处理
                    I1 = GetMathIndex(value)
                    If I1 > -1 Then
                        I = Math1(I1).m
                        Math1(I1).GetK(vs2)
                        Dim Juzhen(0, 0) As Double
                        Run_Function.Math_Matrix_T(vs2, vs2.Length \ I, Juzhen)
                        I = Juzhen.Length \ I
                        I1 = MathIndex(Name)
                        Math1(I1).m = I
                        Math1(I1).SetK(Juzhen)
                        显示矩阵(Juzhen, I, I1)
                        Exit Sub
                    End If
                Else
                    ' Otherwise the value must be inf or a number, stored as a 1x1 matrix.
                    If value = "inf" Then
                        vs2(0, 0) = Double.PositiveInfinity
                    Else
                        Try
                            vs2(0, 0) = CDbl(value)
                        Catch ex As Exception
                            DispContant("数据有误:" & value)
                            Exit Sub
                        End Try
                    End If
                    I = MathIndex(Name)
                    Math1(I).m = 1
                    Math1(I).SetK(vs2)
                    显示矩阵(vs2, 1, I)
                End If
            End If
        Else
            ' Range syntax is a:b or a:step:b, and pi and e are replaced first so they can be
            ' bounds. With two parts the step is 1 toward b, or -1 when b is not greater than a,
            ' so 2:2 yields the single value 2.
            value = RegReplace(value, "\bpi\b", Math.PI.ToString)
            value = RegReplace(value, "\be\b", Math.E.ToString)
            Dim s1() As String = value.Split(":")
            Dim vs1(2) As Double
            I = s1.Length
            Try
                vs1(0) = CDbl(s1(0))
                If I = 2 Then
                    vs1(2) = CDbl(s1(1))
                    vs1(1) = vs1(2) - vs1(0)
                    If vs1(1) > 0 Then
                        vs1(1) = 1
                    Else
                        vs1(1) = -1
                    End If
                ElseIf I = 3 Then
                    vs1(1) = CDbl(s1(1))
                    vs1(2) = CDbl(s1(2))
                Else
                    DispContant("数据有误" & vbCrLf)
                    Exit Sub
                End If
                ' Element count minus one, rounded down so b is not passed. For 1:0.5:3 this gives
                ' 4, producing 1, 1.5, 2, 2.5, 3. With a zero step the division throws, and the
                ' Catch reports the error. A step pointing away from b gives a negative count,
                ' and the first store throws.
                I1 = CInt(Math.Floor((CDec(vs1(2)) - CDec(vs1(0))) / CDec(vs1(1))))

                ' The count above is computed in Decimal, so 0:0.1:0.3 divides exactly to 3 and
                ' gives four values, where Double division would land just below 3 and floor to 2.
                Dim vs2(0, I1) As Double
                vs2(0, 0) = vs1(0)
                ' Each value adds the step to the previous one in Double, so with fractional steps
                ' rounding can build up along the row.
                For I = 1 To I1
                    vs2(0, I) = vs2(0, I - 1) + vs1(1)
                Next
                ' The range is stored as a single row under Name.
                I = MathIndex(Name)
                Math1(I).m = 1
                Math1(I).SetK(vs2)
                显示矩阵(vs2, 1, I)
            Catch ex As Exception
                DispContant("数据有误")
                Exit Sub
            End Try
        End If
    End Sub

End Class
