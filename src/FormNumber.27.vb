' Part of the main form that loads, runs, saves and opens scripts and expressions, and computes
' with matrix variables held in Math1. Script text from a symbol, a file or the caller is
' normalized and split into statements, and each statement goes to RunMyCode; complex-number
' scripts are instead split by line for RunPluralCode. PluralRun and SolveSOR look up matrix
' variables through GetMathIndex, check their shapes, compute through Run_Function, then write the
' result to the slot MathIndex gives for the target name and pass it to 显示矩阵. HTML export borrows
' the History, HistoryPlural and CodePath fields to hold colors for its regex callback, and
' restores them before writing.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When IsF is False, f may be a symbol name, which is first resolved through SymsMath, and an
    ''' existing file path is then replaced by the file's text. In every other case f is used as the
    ''' script text itself.
    ''' </summary>
    Private Sub RunMyCode_(ByVal f As String, ByRef IsF As Boolean, ByRef e As KeyEventArgs)
        Dim ss As String
        Dim Mymath As Match

        Dim p1, p2 As Regex
        Dim s() As String
        Dim i As Integer
        If IsF Then
        Else
            i = GetSymIndex(f)
            If i > -1 Then
                f = SymsMath(1, i)          '文件地址
            End If
            If My.Computer.FileSystem.FileExists(f) Then
                f = My.Computer.FileSystem.ReadAllText(f, System.Text.Encoding.Default)
            End If
        End If

        ss = StrConvSK(f)          '去掉全角的()和+-[]等号,,,
        p1 = New Regex("//.*")
        ss = p1.Replace(ss, "")             '去掉注释
        p1 = New Regex(" {2,}")    '2个多的空格用一个代替  
        ss = p1.Replace(ss, " ")
        p2 = New Regex(".*\= *\[[^\]]+]") '矩阵
        ' Each whole line holding a name = [ ... ] assignment is rewritten by RunMyCode_Reg before
        ' the separators are changed.
        ss = p2.Replace(ss, AddressOf RunMyCode_Reg)
        ' Semicolons are parked as | so that # can become the new semicolon. Line breaks then also
        ' become |, runs of each kind are collapsed, and every | finally turns back into ;. So ;,
        ' # and line breaks all end up separating statements.
        ss = RegReplace(ss, ";", "|")    '只执行一次:代码中的|不再同意代表放入参数中
        ss = RegReplace(ss, "#", ";")
        p2 = New Regex(";{2,}")    '2个多个分号变一个
        ss = p2.Replace(ss, ";")
        ss = RegReplace(ss, "\r?\n", "|")        '回车替换为|
        ss = RegReplace(ss, "\|{2,}", "|")       '解释器里面不允许使用几个分号
        ' A leading separator is dropped, and a script that is nothing but one separator runs
        ' nothing.
        If ss.StartsWith("|") Then
            If ss.Length <= 1 Then Exit Sub
            ss = Mid(ss, 2, ss.Length - 1)
        End If
        ss = ss.Replace("|", ";") '其他代表;
        ' A statement is either an optional lowercase name= followed by a bracket group kept
        ' balanced by the Open group, or a run of non-semicolon characters, in both cases with its
        ' trailing semicolon. If a=[1 2;3 4];b=a*2 reaches this pattern, it yields a=[1 2;3 4];
        ' and b=a*2, and the matrix rows are not split.
        p2 = New Regex("(([a-z\d_]+\=|)\[(?>[^\[\]]+|\[(?<Open>)|\](?<-Open>))*(?(Open)(?!))\]|[^;]+)(;|)")    '匹配单个分号分隔
        i = p2.Matches(ss).Count
        If i = 0 Then Exit Sub
        i -= 1
        ' The array is sized to the match count, but matches that are a single space are skipped.
        ' The unused slots at the end stay Nothing, and the <> "" test below treats Nothing as
        ' empty.
        ReDim s(i) '单个语句
        i = 0
        For Each Mymath In p2.Matches(ss)
            If Mymath.Value <> " " Then
                s(i) = Mymath.Value         '保存每条语句
                i += 1
            End If
        Next
        i = 0
        While i < s.Length
            If s(i) <> "" Then
                ' Each statement keeps its trailing semicolon, and every statement receives the
                ' same key event argument.
                RunMyCode(s(i), e)
            End If
            i += 1
        End While
    End Sub

    ''' <summary>
    ''' An existing file is accepted as is, and a new path is accepted once creating and deleting an
    ''' empty file there succeeds. If that fails, the user picks a folder and the first free name
    ''' 1.vb, 2.vb, ... in it is used; cancelling the dialog leaves CodePath unchanged.
    ''' </summary>
    Private Sub GetCode(ByVal path As String)
        If My.Computer.FileSystem.FileExists(path) Then
            CodePath = path
        Else
            Try
                My.Computer.FileSystem.WriteAllText(path, "", False)
                My.Computer.FileSystem.DeleteFile(path)
                CodePath = path
            Catch ex As Exception
                Dim objDialog As New FolderBrowserDialog()
                If objDialog.ShowDialog() = DialogResult.OK Then
                    path = objDialog.SelectedPath & "\"
                    Dim i As Integer = 1
                    Do While My.Computer.FileSystem.FileExists(path & i.ToString & ".vb")
                        i += 1
                    Loop
                    CodePath = path & i.ToString & ".vb"
                End If
            End Try
        End If
        If CodePath <> "" Then
            DispContant("设置代码文件路径成功[本设置只生效一次]:" & CodePath)
        End If
    End Sub

    Private Sub ToolStripMenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem15.Click
        '创建对象
        Dim OPF As New OpenFileDialog
        OPF.Filter = "*.txt|*.txt|*.*|*.*"
        If OPF.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' IsF is False, so RunMyCode_ still tries a symbol lookup and reads the file from
            ' disk; there is no key event to pass.
            RunMyCode_(OPF.FileName, False, Nothing)
        End If
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        '创建对象
        Dim OPF As New OpenFileDialog
        OPF.Filter = "*.txt|*.txt|*.*|*.*"
        If OPF.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim ss As String                           '脚本
            ss = My.Computer.FileSystem.ReadAllText(OPF.FileName, System.Text.Encoding.Default)
            ' Unlike RunMyCode_, this removes every space, lowercases the text and splits on each
            ' semicolon and line feed, so bracket contents are not kept together.
            ss = ss.Replace(" ", "") '去掉所有的空格
            ss = StrConvSK(ss).ToLower
            Dim p1 As New Regex("//.*")       '去掉注释
            ss = p1.Replace(ss, "")
            p1 = New Regex("\n")
            ss = p1.Replace(ss, ";")
            p1 = New Regex(";{2,}")    '2个多个分号变一个
            ss = p1.Replace(ss, ";")
            ' One separator is trimmed from each end so that Split does not produce an empty first
            ' or last statement.
            If ss.EndsWith(";") Then                   '去掉行尾有分号
                ss = Mid(ss, 1, ss.Length - 1)
            End If
            If ss.StartsWith(";") Then
                If ss.Length <= 1 Then Exit Sub
                ss = Mid(ss, 2, ss.Length - 1)
            End If
            Dim sss() As String = (ss.Split(";"))
            Dim i As Integer
            For i = 0 To sss.Length - 1
                RunPluralCode(sss(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Multiplies down each column of A and returns a 1×n row of the products, with the row count
    ''' taken as A.Length \ n. n is ByRef and is decremented here, so the caller's variable ends up
    ''' one less than it was. Example: A = {{1,2},{3,4}} and n = 2 give k = 1 and the row {3, 8}.
    ''' </summary>
    Private Function ColMul(ByRef A(,) As Double, ByRef n As Integer) As Double(,)

        Dim k As Integer = (A.Length \ n) - 1                         '行数
        n -= 1
        Dim c(0, n) As Double   '保存结果
        Dim temp As Double                                    '保存计算结果  
        Dim i, j As Integer
        For i = 0 To n
            temp = A(0, i)
            For j = 1 To k
                temp *= A(j, i)
            Next
            c(0, i) = temp
        Next
        ColMul = c
    End Function


    ''' <summary>
    ''' Handles ToolStripMenuItem19 despite its name. A selection that is not blank once spaces are
    ''' ignored is saved alone; otherwise the whole RichTextBox_math1 text is saved. The chosen
    ''' extension decides whether the file is RTF, HTML or plain text.
    ''' </summary>
    Private Sub ToolStripMenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem19.Click

        Dim OPF As New SaveFileDialog '创建保存文件的对象
        OPF.Filter = "*.rtf|*.rtf|*.txt|*.txt|*.html|*.html"
        ' The default name joins the date with Environment.TickCount, so two saves on the same day
        ' get different names.
        OPF.FileName = "Data" & Now.Year.ToString & "_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Environment.TickCount.ToString
        If OPF.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If Me.RichTextBox_math1.SelectedText.Replace(" ", "") <> "" Then
                If OPF.FileName.ToLower.EndsWith(".rtf") Then
                    ' The selection is copied into the cleared RichTextBox_HighlightFunction, so
                    ' SaveFile writes only that text as RTF.
                    Me.RichTextBox_HighlightFunction.Text = ""
                    Me.RichTextBox_HighlightFunction.SelectedText = Me.RichTextBox_math1.SelectedText
                    Me.RichTextBox_HighlightFunction.SaveFile(OPF.FileName)
                ElseIf OPF.FileName.ToLower.EndsWith(".html") Then
                    SaveAsHtml(Me.RichTextBox_math1.SelectedText, OPF.FileName)
                Else
                    My.Computer.FileSystem.WriteAllText(OPF.FileName, Me.RichTextBox_math1.SelectedText, False, System.Text.Encoding.Default)
                End If
            Else '表达式
                If OPF.FileName.ToLower.EndsWith(".rtf") Then
                    Me.RichTextBox_math1.SaveFile(OPF.FileName)
                ElseIf OPF.FileName.ToLower.EndsWith(".html") Then
                    SaveAsHtml(Me.RichTextBox_math1.Text, OPF.FileName)
                Else
                    My.Computer.FileSystem.WriteAllText(OPF.FileName, Me.RichTextBox_math1.Text, False, System.Text.Encoding.Default)
                End If
            End If

            Run_Function.GotoFileAndSelectFile(OPF.FileName)

        End If
    End Sub

    ''' <summary>
    ''' SaveAsHtml_Call is a match evaluator and takes no extra arguments. The three highlight
    ''' colors therefore travel in History, HistoryPlural and CodePath, which are saved first and
    ''' restored before the file is written.
    ''' </summary>
    Private Sub SaveAsHtml(ByVal s As String, ByRef FilePath As String)
        Dim OldHistory As String
        Dim OldHistoryPlural As String
        Dim OldCodePath As String
        Dim rig As Regex
        OldHistory = Me.History
        OldHistoryPlural = Me.HistoryPlural
        OldCodePath = Me.CodePath
        Me.History = Me.GetHtmlColor(Me.HighlightC.ToArgb)
        Me.HistoryPlural = Me.GetHtmlColor(Me.HighlightF.ToArgb)
        Me.CodePath = Me.GetHtmlColor(Me.HighlightN.ToArgb)
        ' The alternatives are, in order: a // comment to the end of the line, a quoted string
        ' containing no ; or quote, an unclosed quote run, and a name directly followed by (,
        ' matched case-insensitively.
        rig = New Regex("//.*|""[^;""]*""|""[^;""]*|(?i)\b[a-z][a-z\d]*(?=\()")
        ' &, < and > become placeholders here rather than entities for two reasons. Entities
        ' contain ;, which would stop the string patterns from matching, and the tags added by
        ' highlighting must not be escaped afterwards.
        s = s.Replace("&", "￥^")
        s = s.Replace("<", "$^")
        s = s.Replace(">", "-^")
        Dim text As String = ""
        If Me.IsHighlightF Then
            text = rig.Replace(s, AddressOf SaveAsHtml_Call)
        Else
            text = s
        End If
        text = text.Replace("$^", "&lt;")
        text = text.Replace("-^", "&gt;")
        text = text.Replace("￥^", "&amp;")
        ' Tabs become six non-breaking spaces and each space becomes one, so indentation survives
        ' HTML whitespace collapsing.
        text = text.Replace(vbTab, "&nbsp&nbsp&nbsp&nbsp&nbsp&nbsp")
        text = text.Replace(" ", "&nbsp")
        ' The tag is written as "<F=" until after spaces become &nbsp, so the space inside "<FONT
        ' color" is not turned into &nbsp as well.
        text = text.Replace("<F=", "<FONT color=""")
        s = "<P style=""MARGIN:0cm 0cm 0pt;FONT-FAMILY:" & Me.RichTextBox_math1.Font.FontFamily.Name & ";FONT-SIZE:" & Me.RichTextBox_math1.Font.Size.ToString & "pt;"">"
        ' Every line feed starts a new zero-margin paragraph in the editor's font family and size,
        ' and the first line gets one as well.
        text = s & text.Replace(vbLf, s)
        ' The page declares the gbk charset and wraps everything in the editor's foreground color,
        ' while the file itself is written with Encoding.Default.
        text = "<meta http-equiv=""content-type"" content=""text/html;charset=gbk""/><FONT color=""" & Me.GetHtmlColor(Me.RichTextBox_math1.ForeColor.ToArgb) & """>" & text & "</FONT>"

        Me.History = OldHistory
        Me.HistoryPlural = OldHistoryPlural
        Me.CodePath = OldCodePath
        My.Computer.FileSystem.WriteAllText(FilePath, text, False, System.Text.Encoding.Default)
    End Sub

    ''' <summary>
    ''' Drops the alpha byte and formats the remaining RGB value as six hex digits. Example: ARGB
    ''' &amp;HFF0000FF masks to &amp;HFF, Hex gives FF, and zero padding yields #0000FF.
    ''' </summary>
    Public Function GetHtmlColor(ByVal ColorValue As Integer) As String
        Dim tempvalue As Integer
        tempvalue = ColorValue And &HFFFFFF
        Dim R As String = Hex(tempvalue) '存储这个16进制转化得到的字符串:
        R = "#" & StrDup(6 - R.Length, "0") & R
        Return R
    End Function

    ''' <summary>
    ''' The color depends on how the match starts: a quote takes the HighlightC color held in
    ''' History, // takes the HighlightN color in CodePath, and a function name takes the HighlightF
    ''' color in HistoryPlural. SaveAsHtml expands the short &lt;F= opening tag later.
    ''' </summary>
    Private Function SaveAsHtml_Call(ByVal temp As Match) As String
        Dim color As String = ""
        If temp.Value.StartsWith("""") Then
            color = Me.History
        ElseIf temp.Value.StartsWith("//") Then
            color = Me.CodePath
        Else
            color = Me.HistoryPlural
        End If
        Return "<F=" & color & """>" & temp.Value & "</FONT>"
    End Function

    ''' <summary>
    ''' Handles ToolStripMenuItem18. If the selection is an existing file path, that file is opened
    ''' without a dialog, and a file whose extension is missing from the filter string is passed to
    ''' the shell instead. IndexOf finds an empty extension at position 0, so a file with no
    ''' extension is loaded as text.
    ''' </summary>
    Private Sub ToolStripMenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem18.Click
        Dim OPF As New OpenFileDialog '创建保存文件的对象
        OPF.Filter = "*.txt;*.rtf;*.html;*.htm|*.txt;*.rtf;*.html;*.htm|*.*|*.*"
        Dim filename As String
        If My.Computer.FileSystem.FileExists(Me.RichTextBox_math1.SelectedText) Then
            OPF.FileName = Me.RichTextBox_math1.SelectedText
            filename = My.Computer.FileSystem.GetFileInfo(OPF.FileName).Extension.ToLower
            If OPF.Filter.IndexOf(filename) = -1 Then
                System.Diagnostics.Process.Start(OPF.FileName)
                Exit Sub
            End If
        Else
            If OPF.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            ' PopIsTrue is set only for a load started from the dialog, and it is reset to False
            ' after the load whether or not the load fails.
            Me.PopIsTrue = True
        End If

        Try
            filename = My.Computer.FileSystem.GetFileInfo(OPF.FileName).Extension.ToLower

            If filename = ".rtf" Then
                Me.RichTextBox_HighlightFunction.LoadFile(OPF.FileName)
                ' IsHighlightF is switched off while the loaded RTF is assigned, so anything that
                ' checks the flag during the assignment sees highlighting off; the flag is then
                ' restored.
                If Me.IsHighlightF Then
                    Me.IsHighlightF = False
                    Me.RichTextBox_math1.Rtf = Me.RichTextBox_HighlightFunction.Rtf
                    Me.IsHighlightF = True
                Else
                    Me.RichTextBox_math1.Rtf = Me.RichTextBox_HighlightFunction.Rtf
                End If
            Else
                If filename = ".html" Or filename = ".htm" Then
                    ' From here on, filename holds the file's text rather than its extension.
                    filename = Run_Function.OpenHtml(OPF.FileName)
                Else
                    filename = My.Computer.FileSystem.ReadAllText(OPF.FileName, System.Text.Encoding.Default)
                End If

                If Me.IsHighlightF Then
                    ' Text shorter than 10000 characters is highlighted line by line through
                    ' RichTextBox_HighlightFunction into RichTextBox_math1. Empty or longer text
                    ' is assigned directly, with the flag briefly switched off.
                    If filename.Length < 10000 And filename <> "" Then
                        Me.RichTextBox_HighlightFunction.Text = filename
                        Me.HighlitRichTextBox(Me.RichTextBox_HighlightFunction, Me.RichTextBox_math1, 0, Me.RichTextBox_HighlightFunction.Lines.Count - 1)
                    Else
                        Me.IsHighlightF = False
                        Me.RichTextBox_math1.Text = filename
                        Me.IsHighlightF = True
                    End If
                Else
                    Me.RichTextBox_math1.Text = filename
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("错误:" & ex.Message, "打开文件出错")
        End Try
        Me.PopIsTrue = False
    End Sub


    ''' <summary>
    ''' var(0) is the expression, or a symbol name resolved through SymsMath, and var(1) onward name
    ''' matrix variables. The expression is evaluated once per row, with each variable bound to that
    ''' row's real part and optional imaginary part, and the result is stored in the variable name_.
    ''' </summary>
    Private Sub PluralRun(ByRef var() As String, ByRef name_ As String)

        Dim ColLength, iTemp, temp As Integer
        Dim i As Integer
        Dim s As String = var(0)
        iTemp = GetSymIndex(s)
        If iTemp >= 0 Then
            s = SymsMath(1, iTemp) '符号替换
        End If
        s = s.Replace(" ", "").ToLower
        s = StrConvSK(s)
        Dim p1 As Regex

        iTemp = var.Length - 2
        s = s.Replace("×", "*").Replace("÷", "/")
        s = RegReplace(s, "\bπ\b", "pi")

        Dim TempResult(,) As Double   '计算矩阵/复数结果的

        ' ReplaceData handles a number written directly before (, and ReplaceData2 handles a )
        ' directly followed by a number or (. Both run before e and pi are substituted.
        p1 = New Regex("\b[\d\.]+(?=\()")
        If p1.IsMatch(s) Then
            s = p1.Replace(s, AddressOf ReplaceData)
        End If

        p1 = New Regex("(?<=\))([\d\.]+|\()")
        If p1.IsMatch(s) Then
            s = p1.Replace(s, AddressOf ReplaceData2)
        End If

        p1 = New Regex("\be\b")                                    '查找符号变量  
        If p1.IsMatch(s) Then                                      '判断是否含有符号变量
            s = p1.Replace(s, AddressOf replaceE)   '找到所有符号变量
        End If
        p1 = New Regex("\bpi\b")                    '查找符号变量  
        If p1.IsMatch(s) Then                                      '判断是否含有符号变量
            s = p1.Replace(s, AddressOf replacePi)   '找到所有符号变量
        End If

        ' A variable not found as a whole word in the expression is dropped: the last entry
        ' overwrites it and iTemp shrinks. Example: for the expression a+c with var = {expr, a, b,
        ' c}, c replaces b and iTemp ends at 2. The step below then makes it 1, the last index of
        ' Result.
        iTemp = var.Length - 1
        i = 1
        While i <= iTemp
            p1 = New Regex("\b" & var(i) & "\b")
            If Not p1.IsMatch(s) Then
                var(i) = var(iTemp)
                iTemp -= 1
            Else
                i += 1
            End If
        End While
        iTemp -= 1
        ' Duplicates are removed only when at least two variables remain, again by moving the last
        ' kept entry into the duplicate's place.
        If iTemp > 0 Then
            '消除变量列中两边相同的变量
            For i = 1 To var.Length - 2
                temp = i + 1
                While temp <= iTemp + 1
                    If var(i) = var(temp) Then
                        var(temp) = var(iTemp + 1)
                        iTemp -= 1
                    Else
                        temp += 1
                    End If
                End While
            Next
        End If
        Dim index As Integer
        Dim Result() As Integer    ' 要计算的所有讯息
        Dim RealPart, ImagPart As Double

        ' When no variable is used, the expression is evaluated once into a 1×2 result holding the
        ' real and imaginary parts.
        If iTemp = -1 Then '一个表达式计算
            TempResult = New Double(0, 1) {}
            ColLength = 0
            If Not Run_Function.PluralRunMain(s, RealPart, ImagPart) Then
                DispContant("表达式有误:" & var(0))
                Return
            End If
            TempResult(0, 0) = RealPart
            TempResult(0, 1) = ImagPart
        Else
            ReDim Result(iTemp)
            index = GetMathIndex(var(1))
            If index >= 0 Then
                Result(0) = index
                ColLength = Math1(index).m
                ' Each variable must have m rows and at most two columns, read as the real part
                ' and an optional imaginary part. Every further variable must have the same row
                ' count as the first one.
                If Math1(index).K1.Length > ColLength + ColLength Then
                    DispContant("矩阵变量:" & var(1) & "的列数只能是1或者2") : Exit Sub
                End If
            Else
                DispContant("无法识别的矩阵变量:" & var(1)) : Exit Sub
            End If
            For i = 1 To iTemp
                index = GetMathIndex(var(i + 1))  '计算列行数是否对应--
                If index >= 0 Then
                    If Math1(index).m <> ColLength Then
                        DispContant("矩阵变量:" & var(i + 1) & "与" & var(1) & "的行数不一致") : Exit Sub
                    End If
                    If Math1(index).K1.Length > ColLength + ColLength Then
                        DispContant("矩阵变量:" & var(i + 1) & "的列数只能是1或者2")
                        Exit Sub
                    End If
                    Result(i) = index
                Else
                    DispContant("无法识别的矩阵变量:" & var(i + 1)) : Exit Sub
                End If
            Next
            ' ColLength now holds the last row index, and iTemp the number of variables, which
            ' index PluralData from 1.
            ColLength -= 1
            ReDim TempResult(ColLength, 1) '计算复数的结果
            iTemp += 1
            Dim loop_ As Integer
            For i = 0 To ColLength
                ' PluralData is rebuilt for every row, with slot 0 unused, so each evaluation sees
                ' only the current row's values.
                ReDim Run_Function.PluralData(iTemp)
                For loop_ = 1 To iTemp
                    Run_Function.PluralData(loop_) = New Plural
                    Run_Function.PluralData(loop_).Name = var(loop_)
                    Run_Function.PluralData(loop_).Real = Math1(Result(loop_ - 1)).K1(i, 0)

                    ' K1.Length > m means a second column exists, and that column supplies the
                    ' imaginary part.
                    If Math1(Result(loop_ - 1)).K1.Length > ColLength + 1 Then
                        Run_Function.PluralData(loop_).Imag = Math1(Result(loop_ - 1)).K1(i, 1)
                    End If
                Next
                If Not Run_Function.PluralRunMain(s, RealPart, ImagPart) Then
                    DispContant("表达式有误:" & var(0)) : Exit Sub
                End If
                TempResult(i, 0) = RealPart
                TempResult(i, 1) = ImagPart
            Next
        End If

        ' ColLength goes back to a row count, which is 1 for the single evaluation. The slot
        ' MathIndex returns for name_ is overwritten with that many rows and two columns.
        ColLength += 1  '列数+1
        temp = MathIndex(name_)
        Math1(temp).m = ColLength
        Math1(temp).SetK(TempResult)
        显示矩阵(TempResult, ColLength, temp)
    End Sub

    ''' <summary>
    ''' Switches to matrix mode. The disabled button marks the active mode, and Button_Max_Click
    ''' reads it. The arrow label is placed at the last character's vertical position plus ArrowTop,
    ''' but never above 40.
    ''' </summary>
    Private Sub Button_Matrix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Matrix.Click            '在此编写脚本
        Me.Button_Matrix.Enabled = False
        Me.Button_Express.Enabled = True

        Me.ListBox2.Hide()
        Me.RichTextBox_express.Hide()
        Me.RichTextBox_math1.Show()
        Me.Label_Jiantou.Top = Me.RichTextBox_math1.GetPositionFromCharIndex(Me.RichTextBox_math1.TextLength).Y + ArrowTop
        If Me.Label_Jiantou.Top < 40 Then Me.Label_Jiantou.Top = 40
        Me.RichTextBox_math1.Focus()
    End Sub

    ''' <summary>
    ''' Does the same for expression mode, hiding ListBox1 and showing RichTextBox_express.
    ''' </summary>
    Private Sub Button_Express_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Express.Click
        Me.Button_Matrix.Enabled = True
        Me.Button_Express.Enabled = False
        Me.ListBox1.Hide()
        Me.RichTextBox_express.Show()
        Me.RichTextBox_math1.Hide()
        Me.Label_Jiantou.Top = Me.RichTextBox_express.GetPositionFromCharIndex(Me.RichTextBox_express.TextLength).Y + ArrowTop
        If Me.Label_Jiantou.Top < 40 Then Me.Label_Jiantou.Top = 40
        Me.RichTextBox_express.Focus()
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        ' Any Matlab instance is quit and released before closing. LoadInformation is skipped
        ' while the window is minimized.
        If Not Me.Matlab Is Nothing Then
            Me.Matlab.Quit()
            Me.Matlab = Nothing
        End If
        If Me.WindowState <> FormWindowState.Minimized Then
            Me.LoadInformation(True)
        End If
        Me.CloseForm(Me, 384, -1)
        Me.Close()
    End Sub

    Private Sub Button_Max_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Max.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
        ' An enabled Button_Matrix means expression mode is active, so focus goes back to that
        ' mode's editor.
        If Me.Button_Matrix.Enabled Then
            Me.RichTextBox_express.Focus()
        Else
            Me.RichTextBox_math1.Focus()
        End If
    End Sub

    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' All arguments arrive as text: A_ and B_ name matrix variables, w_ is the relaxation weight,
    ''' erro_ the tolerance and Loopn_ the iteration limit. A must be square, with m² equal to its
    ''' element count, and B a single column with A's row count, for example 3×3 and 3×1.
    ''' </summary>
    Private Sub SolveSOR(ByVal A_ As String, ByVal B_ As String, ByVal w_ As String, ByVal erro_ As String, ByVal Loopn_ As String, ByVal name_ As String)
        Dim index As Integer
        Dim Direct As Integer

        index = GetMathIndex(A_)
        If index = -1 Then
            DispContant("第一个参数必须是一个矩阵变量")
            Exit Sub
        End If
        If (Math1(index).m ^ 2) <> Math1(index).K1.Length Then
            DispContant("第一个参数必须是一个行列数相等的矩阵变量")
            Exit Sub
        End If

        Direct = GetMathIndex(B_)
        If Direct = -1 Then
            DispContant("第二个参数必须是一个矩阵变量")
            Exit Sub
        End If
        If Math1(Direct).m <> Math1(Direct).K1.Length Or Math1(Direct).m <> Math1(index).m Then
            DispContant("第二个矩阵变量" & B_ & "的列数必须为1且其行数必须与" & A_ & "矩阵的行数保持一致.")
            Exit Sub
        End If

        Dim wR As Double
        Try
            wR = CDbl(w_)
        Catch ex As Exception
            DispContant("无法识别的加权系数:" & w_)
            Exit Sub
        End Try

        ' A weight below 0, or 2 and above, is rejected.
        If wR < 0 Or wR >= 2 Then
            DispContant("第三个加权系数的参数的范围只能在0与2之间")
            Exit Sub
        End If


        Dim erro As Double
        Try
            erro = CDbl(erro_)
            ' The tolerance is raised to at least 1e-12, and that value is also used when the text
            ' does not parse.
            If erro < 0.000000000001 Then
                erro = 0.000000000001
            End If
        Catch ex As Exception
            erro = 0.000000000001
        End Try

        Dim Loopn As Integer
        Try
            Loopn = CInt(Loopn_)
            ' An iteration limit below 1, or one that does not parse, falls back to 1000.
            If Loopn < 1 Then
                Loopn = 1000
            End If
        Catch ex As Exception
            Loopn = 1000
        End Try

        Dim K(,) As Double = New Double(0, 0) {}

        K = Run_Function.Math_Matrix_SOR(Math1(index).K1, Math1(index).m, Math1(Direct).K1, wR, Loopn, erro)
        ' Math_Matrix_SOR returns Nothing when it finds no solution, and the message points the
        ' user to zero elements on A's diagonal.
        If K Is Nothing Then
            DispContant("求解失败,请检查你的" & A_ & "的对角线上是否存在0元素.")
            Exit Sub
        End If

        ' The solution is stored in name_ with B's row count.
        index = Me.MathIndex(name_)
        Math1(index).m = Math1(Direct).m
        Math1(index).SetK(K)
        显示矩阵(K, Math1(index).m, index)

    End Sub
End Class
