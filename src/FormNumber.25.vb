' Provides editing aids for the form's two expression boxes and two wrappers for numeric routines.
' The editing aids are a name-completion popup, automatic closing of an unmatched "(", keyboard
' handling for the popup list and an arrow label that follows the text when it scrolls. PopUpSk
' stores the word span it wants replaced in PopStart and PopLength, and the list's double-click
' and key handlers later use that span to put the chosen name into the text. PopIsTrue is raised
' around the text changes these methods make, so those changes do not re-enter PopUpSk. The two
' wrappers resolve symbolic arguments through GetSymIndex and SymsMath, fill start vectors from
' either a matrix variable or a single number, and validate their numeric settings. They then call
' Run_Function and store its comma-separated result as a one-row matrix under the name given in
' their last argument.
Imports System
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Collections.Generic
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the word around the caret and fills a popup list with known names that match it. If no
    ''' word touches the caret but a "(" sits just before it, the method closes that parenthesis
    ''' instead.
    ''' </summary>
    Private Sub PopUpSk(ByRef RichTextBox_obj As RichTextBox)
        ' Any exception inside this method silently abandons the popup and leaves the text
        ' unchanged.
        Try
            ' A text change made by this code or by the list handlers must not open a new popup.
            If PopIsTrue Then Exit Sub
            Dim s As String = ""
            Dim i As Integer = RichTextBox_obj.SelectionStart
            If i = 0 Then Exit Sub
            Dim j As Integer = RichTextBox_obj.GetFirstCharIndexOfCurrentLine
            Dim rg As New Regex("[A-Za-z0-9_ ]")
            ' Scans backwards over word characters, stopping at the line start. Mid is 1-based, so
            ' position i reads the character just before 0-based index i. When the loop ends, i is
            ' the 0-based index of the word's first character.
            Do Until i <= j
                s = Mid(RichTextBox_obj.Text, i, 1)
                If rg.IsMatch(s) = False Then
                    Exit Do
                End If
                i -= 1
            Loop
            ' Scans forward from the character at the caret. The loop ends on the 1-based position
            ' of the first non-word character, or on TextLength+1.
            j = RichTextBox_obj.SelectionStart + 1
            Do Until j > RichTextBox_obj.TextLength
                s = Mid(RichTextBox_obj.Text, j, 1)
                If rg.IsMatch(s) = False Then
                    Exit Do
                End If
                j += 1
            Loop
            ' Converts the two scan positions into the word length. Example: in "x+sin" with the
            ' caret at 5, the backward scan stops at i=2 on "+" and the forward scan ends at j=6.
            ' The length is 6-2-1=3, giving "sin".
            j = j - i - 1

            If j <= 0 Then
                If RichTextBox_obj.SelectionStart > 0 Then
                    s = Mid(RichTextBox_obj.Text, RichTextBox_obj.SelectionStart, 1)
                    If s = "(" Then
                        ' The text is copied into the spare box so the line split and the
                        ' closing-parenthesis trial run without touching the text being edited.
                        ' Only lines and offsets are read here, and an Rtf copy would change them
                        ' under Mono (see README).
                        RichTextBox_HighlightFunction.Text = RichTextBox_obj.Text
                        ' Only plain lines and offsets of the copy are used, so the caret's line
                        ' must exist in that copy.
                        i = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_obj.SelectionStart)
                        If i < 0 Or i >= RichTextBox_HighlightFunction.Lines.Count Then
                            Exit Sub
                        End If
                        j = RichTextBox_obj.SelectionStart - RichTextBox_HighlightFunction.GetFirstCharIndexFromLine(i)
                        s = RichTextBox_HighlightFunction.Lines(i)
                        If j < s.Length Then
                            ' Builds a trial copy of the line with ")" inserted where the caret
                            ' is.
                            s = Mid(s, 1, j) & ")" & Mid(s, j + 1, s.Length - j)
                        Else
                            s = s & ")"
                        End If
                        ' Repeatedly deletes innermost groups that hold only letters, digits,
                        ' spaces and . + - * / \ ^ % :. Example: "sin(" becomes "sin()" and then
                        ' "sin", so no parenthesis is left and ")" is added. For "sin()" the trial
                        ' line "sin())" reduces to "sin)", so nothing is added. A group holding
                        ' any other character, such as a comma, is never removed, so no ")" is
                        ' added in that case.
                        rg = New Regex("\([a-zA-Z\d\.\+\-\*\/\\\^\%: ]*\)")
                        Do Until rg.IsMatch(s) = False
                            s = rg.Replace(s, "")
                        Loop
                        If s.IndexOf("(") = -1 And s.IndexOf(")") = -1 Then
                            '如果只能找到左括号不能找到右括号,那么自动添加右括号.
                            PopIsTrue = True
                            RichTextBox_obj.SelectionLength = 0
                            If IsHighlightF Then
                                IsHighlightF = False
                                RichTextBox_obj.SelectedText = ")"
                                IsHighlightF = True
                            Else
                                RichTextBox_obj.SelectedText = ")"
                            End If
                            RichTextBox_obj.SelectionLength = 0
                            ' Puts the caret back between the new pair so typing continues inside
                            ' the parentheses.
                            RichTextBox_obj.SelectionStart -= 1
                            PopIsTrue = False
                        End If
                    End If

                End If
                Exit Sub
            End If
            ' The span found above is the one a chosen name will replace. Spaces count as word
            ' characters during the scans but are removed from the search text here.
            s = Mid(RichTextBox_obj.Text, i + 1, j).Replace(" ", "")
            PopStart = i
            PopLength = j
            s = StrConvSK(s).ToLower
            ' Matches entries in a "|"-delimited name list that begin with the typed text, up to
            ' the next "|". Example: "si" against "|sin|sqrt|" yields "sin".
            rg = New Regex("(?i)(?<=" & "\|)" & s & "[^" & "\|]*(?=" & "\|)")
            ' Names of variables and files are tested with an unanchored, case-insensitive match,
            ' so "in" also lists "sin" and "min".
            s = "(?i)" & s
            Dim text_ As String = "" '需要弹出的列表内容
            Dim lb As ListBox
            ' Matrix mode fills ListBox2 from the plural-function list and PluralRunData.
            ' Otherwise ListBox1 is filled from the function list, Math1, SymsMath and the user
            ' function files.
            If Button_Matrix.Enabled Then
                lb = ListBox2
                For Each mc As Match In rg.Matches(FunctionPlurlName)
                    text_ = text_ & mc.Value & ","
                Next
                j = PluralRunData.Length
                rg = New Regex(s)
                Do Until j <= 0
                    j -= 1
                    If rg.IsMatch(PluralRunData(j).Name) Then
                        text_ = text_ & PluralRunData(j).Name & ","
                    End If
                Loop
            Else
                lb = ListBox1
                For Each mc As Match In rg.Matches(FunctinoNameVar)
                    text_ = text_ & mc.Value & ","
                Next
                j = Math1.Length
                rg = New Regex(s)
                Do Until j <= 0
                    j -= 1
                    If rg.IsMatch(Math1(j).Name) Then
                        text_ = text_ & Math1(j).Name & ","
                    End If
                Loop
                ' SymsMath has two rows, so Length\2 is its column count. Names in row 0 are
                ' tested from the last column down to column 1, and column 0 is never offered.
                j = SymsMath.Length \ 2
                Do Until j <= 1
                    j -= 1
                    If rg.IsMatch(SymsMath(0, j)) Then text_ = text_ & SymsMath(0, j) & ","
                Loop
                ' User-defined functions are offered as file names with the ".txt" or ".vb"
                ' extension removed.
                Dim path1 As String = ApplicationDirectoryName & "DefineFunction\"
                Dim dir_ As String = path1 & "Matrix\"
                Dim s1 As String
                Dim d As System.IO.FileInfo
                If My.Computer.FileSystem.DirectoryExists(dir_) Then
                    For Each s1 In My.Computer.FileSystem.GetFiles(dir_)
                        d = My.Computer.FileSystem.GetFileInfo(s1)
                        If d.Extension.ToLower = ".txt" Then
                            If rg.IsMatch(d.Name) Then
                                text_ = text_ & Mid(d.Name, 1, d.Name.Length - 4) & ","
                            End If
                        End If
                    Next
                End If
                dir_ = path1 & "VBNET\"
                If My.Computer.FileSystem.DirectoryExists(dir_) Then
                    Dim d1 As IO.FileInfo
                    Dim s3 As String
                    For Each s2 As String In My.Computer.FileSystem.GetFiles(dir_)
                        d1 = My.Computer.FileSystem.GetFileInfo(s2)
                        s3 = d1.Extension.ToLower
                        If s3 = ".txt" Then
                            If rg.IsMatch(d1.Name) Then
                                text_ = text_ & Mid(d1.Name, 1, d1.Name.Length - 4) & ","
                            End If
                        ElseIf s3 = ".vb" Then
                            If rg.IsMatch(d1.Name) Then
                                text_ = text_ & Mid(d1.Name, 1, d1.Name.Length - 3) & ","
                            End If
                        End If
                    Next
                End If
            End If
            ' Every name was appended with a trailing comma, so the last split element is empty
            ' and Length-2 is the index of the last real name.
            If text_ <> "" Then
                Dim ms() As String = text_.Split(",")
                j = ms.Length - 2
                Dim ss(j) As String
                ' Insertion sort in ascending string order. Duplicate names from different sources
                ' are all kept.
                For i = 0 To ss.Length - 1
                    s = ms(i)
                    ss(i) = s
                    For j = i - 1 To 0 Step -1
                        If ss(j) < s Then Exit For
                        ss(j + 1) = ss(j)
                        ss(j) = s
                    Next
                Next
                lb.Items.Clear()
                lb.Items.AddRange(ss)
                ' Anchors the list just to the right of the character before the caret.
                Dim p As Point = RichTextBox_obj.GetPositionFromCharIndex(RichTextBox_obj.SelectionStart - 1)
                p.X += 25 + RichTextBox_math1.Font.Size
                lb.Left = p.X
                j = lb.Items.Count * lb.ItemHeight + 16
                ' When the caret is in the upper three quarters of the box, the list opens below
                ' it, with its height clipped to RichTextBox_math1. Otherwise it opens above, with
                ' its height cut so that p.Y stays at least 40.
                If p.Y < RichTextBox_obj.Height * 0.75 Then
                    p.Y += lb.ItemHeight + 36
                    If p.Y + j > RichTextBox_math1.Height Then
                        j = RichTextBox_math1.Height - p.Y
                    End If
                    lb.Top = p.Y
                    lb.Height = j
                    If (lb.Height + lb.Top) > (RichTextBox_math1.Height + 40) Then
                        lb.Height = RichTextBox_math1.Height + 40 - lb.Top
                    End If
                Else
                    If p.Y - j < 40 Then
                        j = p.Y - 40
                    End If
                    p.Y -= j
                    lb.Top = p.Y + 60
                    lb.Height = j
                End If
                lb.Show()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the span saved by PopUpSk with the double-clicked name. Button_Express.Enabled
    ''' decides the pairing: ListBox1 with RichTextBox_math1, or ListBox2 with RichTextBox_express.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick, ListBox2.DoubleClick
        Dim lb As ListBox
        If Button_Express.Enabled Then lb = ListBox1 Else lb = ListBox2
        Dim s As String = lb.SelectedItem
        Dim rich_obj As RichTextBox
        If Button_Express.Enabled Then rich_obj = RichTextBox_math1 Else rich_obj = RichTextBox_express
        ' The replacement changes the text, and the raised flag keeps PopUpSk from reacting to it.
        PopIsTrue = True
        rich_obj.SelectionStart = PopStart
        rich_obj.SelectionLength = PopLength
        rich_obj.SelectedText = s
        lb.Hide()
        rich_obj.Focus()
        PopIsTrue = False
    End Sub

    ''' <summary>
    ''' Enter, Right and Space accept the selected name. Up and Down wrap around the list ends. Any
    ''' other key returns focus to the editor and hides the list.
    ''' </summary>
    Private Sub ListBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListBox1.KeyDown, ListBox2.KeyDown
        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Right Or e.KeyValue = Keys.Space Then
            ListBox1_SelectedIndexChanged(Nothing, Nothing)
        ElseIf e.KeyValue = Keys.Down Then
            ' SuppressKeyPress stops the list's own handling of the key after the index has been
            ' wrapped.
            If sender.SelectedIndex = sender.Items.Count - 1 Then
                sender.SelectedIndex = 0
                e.SuppressKeyPress = True
            End If
        ElseIf e.KeyValue = Keys.Up Then
            If sender.SelectedIndex = 0 Then
                sender.SelectedIndex = sender.Items.Count - 1
                e.SuppressKeyPress = True
            End If
        Else
            If Button_Express.Enabled Then
                RichTextBox_math1.Focus()
            Else
                RichTextBox_express.Focus()
            End If
            If Button_Express.Enabled Then
                ListBox1.Hide()
            Else
                ListBox2.Hide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the completion list so it does not stay open over the context menu.
    ''' </summary>
    Private Sub ContextMenuStrip13_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip13.Opening
        ListBox2.Hide()
    End Sub

    Private Sub ContextMenuStrip11_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip11.Opening
        ListBox1.Hide()
    End Sub

    ''' <summary>
    ''' Keeps the arrow label level with the end of the text, offset by ArrowTop, and never higher
    ''' than 40.
    ''' </summary>
    Private Sub RichTextBox_express_VScroll(sender As Object, e As EventArgs) Handles RichTextBox_express.VScroll
        Label_Jiantou.Top = RichTextBox_express.GetPositionFromCharIndex(RichTextBox_express.TextLength).Y + ArrowTop
        If Label_Jiantou.Top < 40 Then Label_Jiantou.Top = 40
    End Sub

    Private Sub RichTextBox_math1_VScroll(sender As Object, e As EventArgs) Handles RichTextBox_math1.VScroll
        Label_Jiantou.Top = RichTextBox_math1.GetPositionFromCharIndex(RichTextBox_math1.TextLength).Y + ArrowTop
        If Label_Jiantou.Top < 40 Then Label_Jiantou.Top = 40
    End Sub
    ''' <summary>
    ''' Validates the arguments of a Rosenbrock search and stores the result under name_. f1 is the
    ''' expression, x1 the variable names and x01 the start point. a1 is an expansion factor above
    ''' 1, b1 a contraction factor in (-1,0), erro1 a tolerance and loop1 an iteration limit.
    ''' </summary>
    Private Sub RosenbrockLmit(ByVal f1 As String, ByVal x1 As String, ByVal x01 As String, ByVal a1 As String, ByVal b1 As String, ByVal erro1 As String, ByVal loop1 As String, ByVal name_ As String)
        Dim i As Integer = GetSymIndex(x1)
        If i > -1 Then x1 = SymsMath(1, i)
        i = GetSymIndex(f1)
        If i > -1 Then f1 = SymsMath(1, i)
        ' One start value is needed per comma-separated variable name. Each start value defaults
        ' to 1.57496328.
        Dim ms() As String = x1.Replace(" ", "").Split(",")
        Dim j As Integer = ms.Length - 1
        Dim tag() As Double = New Double(j) {}
        For i = 0 To j
            tag(i) = 1.57496328
        Next
        i = GetMathIndex(x01)
        ' Start values are taken row by row from the matrix until every variable has one; extra
        ' entries are ignored. Example: for x,y and the matrix [0.5 2 7], the start point is {0.5,
        ' 2}.
        If i <> -1 Then '是矩阵变量
            Dim k, m, n, c, rows As Integer
            rows = Math1(i).m - 1
            k = Math1(i).K1.Length \ Math1(i).m - 1
            c = 0
            For m = 0 To rows
                For n = 0 To k
                    tag(c) = Math1(i).K1(m, n)
                    c += 1
                    If c > j Then GoTo jump
                Next
            Next
        Else '是具体数值
            Dim d1 As Double
            Try
                ' If x01 does not parse, d1 stays 0. In either case only the first variable gets a
                ' number, and the others keep the default.
                d1 = CDbl(x01)
            Catch ex As Exception
            End Try
            tag(0) = d1
        End If
jump:
        Dim a As Double
        Try
            a = CDbl(a1)
            If a <= 1 Then
                DispContant("第四个参数(放大因子)必须是大于1的数据")
                Exit Sub
            End If
        Catch
            DispContant("第四个参数(放大因子)必须是大于1的数据")
            Exit Sub
        End Try
        Dim b As Double
        Try
            b = CDbl(b1)
            If b <= -1 Or b >= 0 Then
                DispContant("第五个参数(缩减因子)必须是介于(-1,0)之间的数据")
                Exit Sub
            End If
        Catch
            DispContant("第五个参数(缩减因子)必须是介于(-1,0)之间的数据")
            Exit Sub
        End Try
        Dim erro As Double
        Try
            erro = CDbl(erro1)
            If erro < 0 Then
                DispContant("第六个参数(误差控制参数)必须是大于0的数据")
                Exit Sub
            End If
        Catch
            DispContant("第六个参数(缩减因子)必须是大于0的数据")
            Exit Sub
        End Try
        ' A tolerance of zero is replaced by 1e-8, while a negative tolerance is rejected.
        If erro = 0 Then erro = 0.00000001
        Dim loop_ As Integer
        Try
            ' CInt rounds a fractional count to the nearest integer instead of rejecting it.
            loop_ = CInt(loop1)
            If loop_ <= 0 Then
                DispContant("第七个参数(最大循环次数)必须是大于0的数据")
                Exit Sub
            End If
        Catch
            DispContant("第七个参数(最大循环次数)必须是大于0的数据")
            Exit Sub
        End Try
        f1 = Run_Function.Rosenbrock(f1, ms, tag, a, b, erro, loop_)
        ' An empty string from Run_Function signals failure. Otherwise the string holds
        ' comma-separated values, one per variable.
        If f1 = "" Then
            DispContant("函数执行失败,请检查你的表达式是否有误!或者请更换迭代初值,因为当中出现除0的时候也是会运行失败的.")
        Else
            ReDim ms(0)
            ms = f1.Split(",")
            j = ms.Length - 1
            ' The result becomes a one-row matrix, replacing whatever was stored under name_.
            Dim K1(0, j) As Double
            For i = 0 To j
                K1(0, i) = CDbl(ms(i))
            Next
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(K1)
            显示矩阵(K1, 1, i)
        End If
    End Sub
    ''' <summary>
    ''' Validates and runs a Newton-Raphson least-squares fit. x01 is a data matrix with one column
    ''' per variable in x1. y01 holds one observed value per data row. b1 names the parameters, b01
    ''' gives their start values, d1 gives per-parameter values passed as tag, erro1 is the
    ''' tolerance and loopn1 the iteration limit.
    ''' </summary>
    Private Sub NewtonRapsonFit(ByVal f1 As String, ByVal x1 As String, ByVal x01 As String, ByVal y01 As String, ByVal b1 As String, ByVal b01 As String, ByVal d1 As String, ByVal erro1 As String, ByVal loopn1 As String, ByVal name_ As String)
        Dim i, j, k, row, col As Integer
        Dim n() As String
        i = GetSymIndex(f1)
        If i > -1 Then f1 = SymsMath(1, i)
        Dim m(0) As String
        ReDim n(0)
        i = GetSymIndex(x1)
        If i > -1 Then x1 = SymsMath(1, i)
        m = x1.Split(",")
        i = GetMathIndex(x01)
        If i = -1 Then
            DispContant("第3个参数有误,必须是矩阵变量")
            Exit Sub
        End If
        Dim K1(,) As Double = New Double(0, 0) {}
        Dim K11() As Double = New Double(0) {}
        Dim beta() As Double = New Double(0) {}
        Dim tag() As Double = New Double(0) {}
        k = Math1(i).m
        Math1(i).GetK(K1)
        ' k is the number of data rows, and dividing the element count by it gives the columns,
        ' which must equal the number of variables. Example: a 5x2 matrix for "a,b" gives 10\5=2.
        j = K1.Length \ k '列数
        If j <> m.Length Then
            DispContant("第2、3个参数不对应")
            Exit Sub
        End If
        i = GetMathIndex(y01)
        If i = -1 Then
            DispContant("第4个参数有误,必须是矩阵变量")
            Exit Sub
        End If
        ' Observations may be a row vector of length k. A multi-row matrix must have k rows and
        ' exactly k elements in total, that is, a single column.
        If Math1(i).m = 1 Then
            If Math1(i).K1.Length <> k Then
                DispContant("第3、4个矩阵变量的维数不对应")
                Exit Sub
            End If
            k -= 1
            ReDim K11(k)
            For j = 0 To k
                K11(j) = Math1(i).K1(0, j)
            Next
        Else
            If Math1(i).m <> k Or Math1(i).K1.Length <> k Then
                DispContant("第3、4个矩阵变量的维数不对应")
                Exit Sub
            End If
            k -= 1
            ReDim K11(k)
            For j = 0 To k
                K11(j) = Math1(i).K1(j, 0)
            Next
        End If
        i = GetSymIndex(b1)
        If i > -1 Then b1 = SymsMath(1, i)
        n = b1.Split(",")
        i = GetMathIndex(b01)
        k = n.Length - 1
        ' Every parameter starts at 1.3459786 unless b01 supplies a value. A number in b01 sets
        ' only the first parameter.
        ReDim beta(k), tag(k)
        For j = 0 To k
            beta(j) = 1.3459786
        Next
        If i = -1 Then
            Try
                beta(0) = CDbl(b01)
            Catch
            End Try
        Else
            k = 0
            j = Math1(i).K1.Length \ Math1(i).m - 1
            For row = 0 To Math1(i).m - 1
                For col = 0 To j
                    beta(k) = Math1(i).K1(row, col)
                    ' Copying stops once every parameter has a start value, so extra matrix
                    ' entries are ignored.
                    If k >= beta.Length - 1 Then GoTo jump
                    k += 1
                Next
            Next
        End If
jump:
        i = GetMathIndex(d1)
        Dim d2 As Double
        ' A scalar d1 is applied to every parameter, and a value that does not parse becomes 0. A
        ' matrix d1 fills the values row by row, and any parameter left over keeps 0.
        If i = -1 Then
            Try
                d2 = CDbl(d1)
            Catch
                d2 = 0
            End Try
            For i = 0 To tag.Length - 1
                tag(i) = d2
            Next
        Else
            k = Math1(i).K1.Length \ Math1(i).m - 1
            j = 0
            For row = 0 To Math1(i).m - 1
                For col = 0 To k
                    tag(j) = Math1(i).K1(row, col)
                    j += 1
                    If j >= tag.Length Then GoTo jump1
                Next
            Next
        End If
jump1:
        Try
            d2 = CDbl(erro1)
            ' Unlike RosenbrockLmit, a tolerance of exactly zero is passed on unchanged.
            If d2 < 0 Then
                DispContant("误差控制参数" & erro1 & "必须大于0")
                Exit Sub
            End If
        Catch
            DispContant("误差控制参数有误:" & erro1)
            Exit Sub
        End Try
        Try
            j = CInt(loopn1)
            If j < 1 Then
                DispContant("循环次数控制参数" & loopn1 & "必须是大于0的整数")
                Exit Sub
            End If
        Catch
            DispContant("循环次数控制参数有误:" & loopn1)
            Exit Sub
        End Try
        ' d2 now holds the tolerance and j the iteration limit. On success the fitted parameters
        ' are stored as a one-row matrix, in the same way as in RosenbrockLmit.
        f1 = Run_Function.NewtonRapsonFit(f1, m, K1, K11, n, beta, d2, j, tag)
        If f1 = "" Then
            DispContant("函数运行失败,请检查你的表达式是否有误,或者重新设置下初始迭代值或者阻尼因子,因为当计算中出现除0的情况也会运行出错.")
        Else
            ReDim m(0)
            m = f1.Split(",")
            j = m.Length - 1
            ReDim K1(0, j)
            For i = 0 To j
                K1(0, i) = CDbl(m(i))
            Next
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(K1)
            显示矩阵(K1, 1, i)
        End If
    End Sub
End Class
