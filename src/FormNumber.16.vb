' Implements the calculator form's matrix helpers and its one-line complex-number console. The
' Zeros, eye and eyes methods fill a named slot in the shared Math1 array, creating the slot on
' first use, and return its index. Zeros1, Isequ and RandMatrix work on plain arrays, taking the
' column count from the element count. Each line entered in RichTextBox_express goes through
' RunPluralCode, which normalises the expression, copies PluralRunData into
' Run_Function.PluralData, evaluates it and writes the result back. Paste_Rixh and
' HighlitRichTextBox repaint pasted text in a hidden RichTextBox and then copy its RTF back to the
' visible box.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' 将绝对值小于0.1^number的元素置为0
    ''' </summary>
    ''' <param name="k1">原矩阵</param>
    ''' <param name="m1">行数</param>
    ''' <param name="number">精度</param>
    ''' <param name="ret">生成的矩阵</param>
    Private Sub Zeros1(ByVal k1(,) As Double, ByVal m1 As Int16, ByVal number As Double, ByRef ret(,) As Double)
        ' Columns are derived from the total element count divided by m1. For example, 6 elements
        ' with m1 = 2 give n1 = 2 as the upper bound, so there are 3 columns.
        Dim ii As Int16, jj As Int16, n1 As Int16
        ' With number = 3 the threshold is 0.001, so 0.0004 becomes 0 and 0.001 is kept.
        Dim x As Double = 0.1 ^ number
        n1 = k1.Length / m1 - 1
        m1 = m1 - 1
        ' A freshly ReDim'd array holds zeros, so elements that fail the test below stay 0 without
        ' an explicit assignment.
        ReDim ret(m1, n1)
        For ii = 0 To m1
            For jj = 0 To n1
                If Math.Abs(k1(ii, jj)) >= x Then ret(ii, jj) = k1(ii, jj)
            Next
        Next
    End Sub
    ''' <summary>
    ''' 生成一个零矩阵
    ''' </summary>
    ''' <param name="m1">行数</param>
    ''' <param name="n1">列数</param>
    ''' <param name="name">变量名称</param>
    ''' <param name="N">矩阵索引</param>
    ''' <returns></returns>
    Private Function Zeros(ByVal m1 As Int32, ByVal n1 As Int32, ByVal name As String, ByVal N As Int32) As Int32
        ' Zero or negative dimensions are rejected with -1, which callers receive instead of a
        ' slot index.
        If m1 < 1 Or n1 < 1 Then Return -1
        Dim ii As Int32 = 0, jj As Int32
        Dim Ret(,) As Double
        Dim k As Matrix
        ' A negative N means the slot is chosen by name. An empty name targets slot 0, the "ans"
        ' matrix created at form load.
        If N < 0 Then
            If name = "" Then
                N = 0
            Else
                ' Searches from the end backward, so if a name occurs twice the later slot is
                ' reused.
                ii = Math1.Length - 1
                While ii > -1
                    If Math1(ii).Name = name Then Exit While
                    ii = ii - 1
                End While
                ' The name was not found, so Math1 grows by one and the new Matrix takes the last
                ' index.
                If ii = -1 Then
                    k = New Matrix : k.Name = name
                    ii = Math1.Length
                    ReDim Preserve Math1(ii)
                    Math1(ii) = k
                End If
                N = ii
            End If
        End If
        ' The row count is stored separately because the column count is recovered later from the
        ' array size.
        Math1(N).m = m1
        ReDim Ret(m1 - 1, n1 - 1)
        jj = 0
        For ii = 0 To m1 - 1
            For jj = 0 To n1 - 1
                Ret(ii, jj) = 0.0
            Next
        Next
        Math1(N).SetK(Ret)
        Return N
    End Function
    ''' <summary>
    ''' 生成一个单位阵
    ''' </summary>
    ''' <param name="m1">行数</param>
    ''' <param name="n1">列数</param>
    ''' <param name="name">变量名称</param>
    ''' <param name="N">矩阵索引</param>
    ''' <returns></returns>
    Private Function eye(ByVal m1 As Int32, ByVal n1 As Int32, ByVal name As String, ByVal N As Int32) As Int32
        If m1 < 1 Or n1 < 1 Then Return -1
        Dim ii As Int32 = 0, jj As Int32
        Dim Ret(,) As Double
        Dim k As Matrix
        If N < 0 Then
            If name = "" Then
                N = 0
            Else
                ii = Math1.Length - 1
                While ii > -1
                    If Math1(ii).Name = name Then Exit While
                    ii = ii - 1
                End While
                If ii = -1 Then
                    k = New Matrix : k.Name = name
                    ii = Math1.Length
                    ReDim Preserve Math1(ii)
                    Math1(ii) = k
                End If
                N = ii
            End If
        End If
        Math1(N).m = m1
        ReDim Ret(m1 - 1, n1 - 1)
        jj = 0
        For ii = 0 To m1 - 1
            For jj = 0 To n1 - 1
                Ret(ii, jj) = 0.0
            Next
        Next
        ' The diagonal runs to the smaller dimension. A 2×3 request sets (0,0) and (1,1) to 1.
        If m1 > n1 Then m1 = n1
        For ii = 0 To m1 - 1
            Ret(ii, ii) = 1.0
        Next
        Math1(N).SetK(Ret)
        Return N
    End Function
    ''' <summary>
    ''' 生成一个所有元素均为1的矩阵
    ''' </summary>
    ''' <param name="m1">行数</param>
    ''' <param name="n1">列数</param>
    ''' <param name="name">变量名称</param>
    ''' <param name="N">矩阵索引</param>
    ''' <returns></returns>
    Private Function eyes(ByVal m1 As Int32, ByVal n1 As Int32, ByVal name As String, ByVal N As Int32) As Int32
        ' Uses the same slot lookup as Zeros and eye, but every element is set to 1.
        If m1 < 1 Or n1 < 1 Then Return -1
        Dim ii As Int32 = 0, jj As Int32
        Dim Ret(,) As Double
        Dim k As Matrix
        If N < 0 Then
            If name = "" Then
                N = 0
            Else
                ii = Math1.Length - 1
                While ii > -1
                    If Math1(ii).Name = name Then Exit While
                    ii = ii - 1
                End While
                If ii = -1 Then
                    k = New Matrix : k.Name = name
                    ii = Math1.Length
                    ReDim Preserve Math1(ii)
                    Math1(ii) = k
                End If
                N = ii
            End If
        End If
        Math1(N).m = m1
        ReDim Ret(m1 - 1, n1 - 1)
        jj = 0
        For ii = 0 To m1 - 1
            For jj = 0 To n1 - 1
                Ret(ii, jj) = 1.0
            Next
        Next
        Math1(N).SetK(Ret)
        Return N
    End Function
    ''' <summary>
    ''' 用来初始化矩阵计算器
    ''' </summary>
    Private Sub FormNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '检查组件
        Dim s As String = ""
        ' Probes whether StrConv accepts a narrow-width conversion on this system. An exception
        ' records that the conversion cannot be used.
        Try
            s = StrConv("1", VbStrConv.Narrow)
            IsUseCov = True
        Catch ex As Exception
            IsUseCov = False
        End Try
        '初始化好相关数据
        ApplicationDirectoryName = My.Application.Info.DirectoryPath & "\Calculator\"
        LoadInformation(False)
        ' Slot 0 of both the matrix store and the complex store is named "ans". The lookup code
        ' falls back to it for an empty name or an unnamed result.
        Math1(0) = New Matrix()
        Math1(0).m = 1
        Math1(0).Name = "ans"
        Dim k1(0, 0) As Double
        Math1(0).SetK(k1)
        PluralRunData(0) = New Plural
        PluralRunData(0).Name = "ans"
        '加载高亮
        Load_Main()
        ' Command-line text is run directly when it names an existing file. Otherwise it is
        ' treated as script text and run from a temporary file.
        s = Command()
        If My.Computer.FileSystem.FileExists(s) Then
            ' Errors raised by a start-up script are swallowed so the form still opens.
            Try
                RunMyCode_(s, False, Nothing)
            Catch ex As Exception

            End Try
        ElseIf s <> "" Then
            Dim k0 As String = My.Computer.FileSystem.GetTempFileName()
            ' GetTempFileName already creates the k0 file. The script is written to a separate
            ' ".txt" path, and both files are removed in Finally whether or not the run succeeds.
            Dim k2 As String = k0 & ".txt"
            Try
                My.Computer.FileSystem.WriteAllText(k2, s, False, Encoding.Default)
                RunMyCode_(k2, False, Nothing)
            Finally
                If My.Computer.FileSystem.FileExists(k2) Then My.Computer.FileSystem.DeleteFile(k2)
                If My.Computer.FileSystem.FileExists(k0) Then My.Computer.FileSystem.DeleteFile(k0)
            End Try
        End If
        ' The expression box is laid over the matrix editor with the same bounds, so the two modes
        ' share one screen area.
        RichTextBox_express.Top = RichTextBox_math1.Top
        RichTextBox_express.Left = RichTextBox_math1.Left
        RichTextBox_express.Width = RichTextBox_math1.Width
        RichTextBox_express.Height = RichTextBox_math1.Height
        Button_Matrix.Enabled = False
        Label_Jiantou.Top = 40
        OpenForm(Me, 1.0)
    End Sub
    ''' <summary>
    ''' 用来判断A,B是否为同一矩阵
    ''' </summary>
    ''' <param name="A">被判定矩阵</param>
    ''' <param name="m1">矩阵A的行数m</param>
    ''' <param name="B">被判定矩阵</param>
    ''' <param name="m2">矩阵B的行数</param>
    ''' <param name="erro">精度，如果为0都为整数的情况，正整数表示要求精确到小数点后几位</param>
    ''' <returns></returns>
    Private Function Isequ(ByVal A(,) As Double, ByVal m1 As Int16, ByVal B(,) As Double, ByVal m2 As Int16, ByVal erro As Int16) As Boolean
        ' Matrices with different row counts or element counts are unequal before any element is
        ' compared.
        If m1 <> m2 Or A.Length <> B.Length Then Return False
        Dim x As Double, Max As Int16, Min As Int16
        x = 0.1 ^ erro
        ' An erro of 0 gives 0.1^0 = 1, which is replaced by 0 so that exact equality is required.
        ' With erro = 2, a difference of 0.005 passes and 0.02 fails.
        If x = 1.0 Then x = 0.0
        ' m2 is reused as the column upper bound, derived from the element count.
        m2 = A.Length / m1 - 1
        m1 = m1 - 1
        For Max = 0 To m1
            For Min = 0 To m2
                If Math.Abs(A(Max, Min) - B(Max, Min)) > x Then Return False
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' 生成随机的矩阵
    ''' </summary>
    ''' <param name="Type1">Type1&gt;=0用来生成两个元素为0~Type的矩阵，Type1&lt;0用来生成一个对称的矩阵其元素为0~-Type</param>
    ''' <param name="m">矩阵的行</param>
    ''' <param name="n">矩阵的列</param>
    ''' <param name="Ret">生成的矩阵</param>
    ''' <returns>如果生成了则返回行数，否则返回0</returns>
    Private Function RandMatrix(ByVal Type1 As Double, ByVal m As Int16, ByVal n As Int16, ByRef Ret(,) As Double) As Int16
        ' A Type1 of 0 or a negative size yields no matrix and a return of 0.
        If m < 0 Or n < 0 Or Type1 = 0 Then Return 0
        Dim Max As Int16, Min As Int16
        Dim k As New Random()
        ' A positive Type1 fills every cell independently with a value in [0, Type1).
        If Type1 > 0 Then
            m = m - 1
            n = n - 1
            ReDim Ret(m, n)
            For Max = 0 To m
                For Min = 0 To n
                    Ret(Max, Min) = k.NextDouble() * Type1
                Next
            Next
            ' Undoes the earlier decrement so the return value is the row count, not the upper
            ' bound.
            m = m + 1
        Else
            ' The symmetric mode needs a square size. The magnitude of the negative Type1 becomes
            ' the range.
            If m <> n Then Return 0
            n = m - 1
            Type1 = (-1) * Type1
            ReDim Ret(n, n)
            ' The outer loop reaches m, but for Max = m the inner range is empty. Each strictly
            ' upper cell is drawn once and mirrored below the diagonal.
            For Max = 0 To m
                For Min = Max + 1 To m - 1
                    Ret(Max, Min) = k.NextDouble() * Type1
                    Ret(Min, Max) = Ret(Max, Min)
                Next
            Next
            ' Diagonal cells are drawn separately because the mirrored loop skips them.
            For Max = 0 To n
                Ret(Max, Max) = k.NextDouble() * Type1
            Next
        End If
        Return m
    End Function

#Region "单行复数运算"
    Public Sub RichTextBox_express_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox_express.KeyDown
        ' Only the last line of the box is evaluated, after spaces and tabs are removed, case is
        ' lowered and any // comment is stripped.
        If e.KeyValue = Keys.Enter Then
            If RichTextBox_express.Lines.Count = 0 Then Exit Sub
            Dim s As String = RichTextBox_express.Lines(RichTextBox_express.Lines.Count - 1).Replace(" ", "").ToLower.Replace(vbTab, "")
            s = RegReplace(s, "//.*", "")
            If s = "" Then Exit Sub
            If s = "clc" Then
                RichTextBox_express.Clear()
                e.SuppressKeyPress = True
                Exit Sub
            End If
            ' Every piece except the last gets its ";" back, and RunPluralCode hides the result of
            ' any piece ending in ";". For "a=1;b=2", a is assigned silently and only b is
            ' printed. A trailing ";" leaves an empty last piece, which is skipped.
            Dim s2() As String = s.Split(";")
            Dim i As Int32 = s2.Length - 1
            While i > 0
                i = i - 1
                s2(i) = s2(i) & ";"
            End While
            For Each s In s2
                If s = "clc;" Then
                    RichTextBox_express.Clear()
                ElseIf s <> "" Then
                    RunPluralCode(s)
                End If
            Next
        ElseIf e.KeyCode = Keys.V And e.Modifiers = Keys.Control Then
            Paste_Rixh(RichTextBox_express, Clipboard.GetText, True)
            e.SuppressKeyPress = True
        ElseIf e.KeyValue = Keys.Down Or e.KeyValue = Keys.Up Then
            ' When the suggestion list is open, the arrow keys move focus into it, selecting the
            ' first or last item, instead of moving the caret.
            If ListBox2.Visible Then
                e.SuppressKeyPress = True
                If e.KeyValue = Keys.Down Then
                    ListBox2.SelectedIndex = 0
                Else
                    ListBox2.SelectedIndex = ListBox2.Items.Count - 1
                End If
                ListBox2.Focus()
            Else
                e.SuppressKeyPress = False
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            Button_Matrix_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            Button_Close_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' 运行复数的一句命令
    ''' </summary>
    ''' <param name="str">命令字符串</param>
    Private Sub RunPluralCode(ByRef str As String)
        ' die(...) deletes variables. "die(a,b)" has length 8, so Mid(str, 5, 3) gives "a,b". The
        ' form with ");" has length 9 and gives the same result.
        If str.StartsWith("die(") Then
            If str.EndsWith(");") Then
                str = Mid(str, 5, str.Length - 6)
            ElseIf str.EndsWith(")") Then
                str = Mid(str, 5, str.Length - 5)
            Else
                RichTextBox_express.AppendText(vbCrLf & "命令有误")
                GoTo 10
            End If
            Dim k1() As String = str.Split(","), i1, j1 As Int32
            ' j1 tracks the logical length as entries are removed, so later names search only the
            ' shortened range.
            j1 = PluralRunData.Length
            For Each str In k1
                i1 = j1
                While i1 > 0
                    i1 = i1 - 1
                    If PluralRunData(i1).Name = str Then Exit While
                End While
                ' The backward search stops at 0 both when "ans" itself matches and when nothing
                ' matches. Either way "ans" is reset to 0 rather than removed.
                If i1 = 0 Then
                    PluralRunData(0).Real = 0.0
                    PluralRunData(0).Imag = 0.0
                ElseIf i1 > 0 Then
                    ' Removing an entry above 0 shifts every later entry down one place, field by
                    ' field.
                    j1 = j1 - 1
                    While i1 < j1
                        PluralRunData(i1).Real = PluralRunData(i1 + 1).Real
                        PluralRunData(i1).Imag = PluralRunData(i1 + 1).Imag
                        PluralRunData(i1).Name = PluralRunData(i1 + 1).Name
                        i1 = i1 + 1
                    End While
                End If
            Next
            ' The array is shrunk once at the end. With one removal from length 5, j1 goes to 4,
            ' then 3, leaving length 4.
            If j1 < PluralRunData.Length Then
                j1 = j1 - 1
                ReDim Preserve PluralRunData(j1)
            End If
            Exit Sub
        End If
        ' Each executed command is appended to the history file when History is non-empty.
        If History <> "" Then
            My.Computer.FileSystem.WriteAllText(Me.HistoryPlural, vbCrLf & str, True)
        End If
        Dim i As Int32 = str.IndexOf("="), j As String, k As String
        Dim a As Double, b As Double
        '查找"="
        IsDispConstant = True
        ' Without "=", the result goes to "ans". A bare built-in function name opens its help page
        ' instead of being evaluated.
        If i = -1 Then
            k = "ans"
            If FunctionPlurlName.ToLower.IndexOf("|" & str & "|") <> -1 Then '如果是软件自带的函数
                OpenHelp(str)
                Exit Sub
            End If
            j = str
        Else
            ' Text ending in "=" has no expression and is ignored.
            If i = str.Length - 1 Then Exit Sub
            k = Mid(str, 1, i)
            If k = "i" Or k = "e" Or k = "pi" Or k = "inf" Then
                RichTextBox_express.AppendText(vbCrLf & "禁用的变量名称:" & k & ",因为此名称是特殊的常量.")
                GoTo 10
            End If
            If (FunctionPlurlName.ToLower.IndexOf("|" & k & "|") <> -1) Then
                RichTextBox_express.AppendText(vbCrLf & "禁用的变量名称:" & k & ",因为此名称是程序内置的函数名.")
                GoTo 10
            End If
            ' The name must be matched entirely by the identifier pattern. "x1" passes, while "1x"
            ' and "x-y" fail.
            Dim k3 As Regex = New System.Text.RegularExpressions.Regex("[a-z][a-z0-9_]*")
            If k3.IsMatch(k) = False Then '不是字母开头
                RichTextBox_express.AppendText(vbCrLf & "错误的变量名称!")
                GoTo 10
            ElseIf k3.Match(k).Value <> k Then
                RichTextBox_express.AppendText(vbCrLf & "错误的变量名称!")
                GoTo 10
            End If
            ' Names of the form "sk" followed by digits are refused.
            k3 = New System.Text.RegularExpressions.Regex("sk[0-9]+")
            If k3.IsMatch(k) AndAlso k3.Match(k).Value = k Then
                RichTextBox_express.AppendText(vbCrLf & "禁用的变量名称!")
                GoTo 10
            End If
            ' For "x=1+2", i = 1, so k = "x" and Mid(str, 3, 3) = "1+2".
            j = Mid(str, i + 2, str.Length - i - 1)
        End If
        ' Trailing semicolons and spaces are stripped. Finding any semicolon turns display off for
        ' this command.
        i = j.Length
        While i > 0
            If j.EndsWith(";") Then
                i = i - 1
                IsDispConstant = False
                j = Mid(j, 1, i)
            ElseIf j.EndsWith(" ") Then
                i = i - 1
                j = Mid(j, 1, i)
            Else
                Exit While
            End If
        End While
        If j = "" Then Exit Sub
        j = j.Replace("×", "*").Replace("÷", "/")
        j = RegReplace(j, "\bπ\b", "pi")
        ' A number directly before "(" and a ")" followed by a number or "(" are rewritten by
        ' ReplaceData and ReplaceData2 before evaluation.
        Dim k2 As Regex = New System.Text.RegularExpressions.Regex("\b[\d\.]+(?=\()")
        If k2.IsMatch(j) Then
            j = k2.Replace(j, AddressOf Me.ReplaceData)
        End If
        k2 = New System.Text.RegularExpressions.Regex("(?<=\))([\d\.]+|\()")
        If k2.IsMatch(j) Then
            j = k2.Replace(j, AddressOf Me.ReplaceData2)
        End If
        ' Word boundaries keep names such as "exp" intact while a standalone e or pi becomes a
        ' decimal literal.
        k2 = New System.Text.RegularExpressions.Regex("\be\b")
        If k2.IsMatch(j) Then
            j = k2.Replace(j, AddressOf replaceE)
        End If
        k2 = New System.Text.RegularExpressions.Regex("\bpi\b")
        If k2.IsMatch(j) Then
            j = k2.Replace(j, AddressOf replacePi)
        End If
        ' The variables are copied shifted up one place. With 3 variables, PluralData gets upper
        ' bound 3, and slots 1 to 3 hold PluralRunData 0 to 2.
        i = PluralRunData.Length
        ReDim Run_Function.PluralData(i)
        While i > 0
            Run_Function.PluralData(i) = PluralRunData(i - 1)
            i = i - 1
        End While
        ' "inf*i" is replaced by a placeholder variable "smsg", whose imaginary part is +infinity.
        ' It is added one slot past the copied variables.
        k2 = New System.Text.RegularExpressions.Regex("\binf\*i\b")
        If k2.IsMatch(j) Then
            i = PluralRunData.Length + 1
            ReDim Preserve Run_Function.PluralData(i)
            Run_Function.PluralData(i) = New Plural()
            Run_Function.PluralData(i).Name = "smsg"
            Run_Function.PluralData(i).Imag = Double.PositiveInfinity
            j = k2.Replace(j, "smsg")
        End If
        ' A false return means the expression could not be parsed. A NaN part is reported
        ' separately and nothing is stored.
        If Run_Function.PluralRunMain(j, a, b) = False Then
            RichTextBox_express.AppendText(vbCrLf & "表达式有误!")
        ElseIf Double.IsNaN(a) Or Double.IsNaN(b) Then
            RichTextBox_express.AppendText(vbCrLf & "计算出现非数字的情况,请注意检查表达式是否出现除0的情形")
        Else
            ' The result is stored under the target name, and a new Plural is appended when the
            ' name is new.
            i = PluralRunData.Length - 1
            While i >= 0
                If k = PluralRunData(i).Name Then Exit While
                i = i - 1
            End While
            If i = -1 Then
                i = PluralRunData.Length
                ReDim Preserve PluralRunData(i)
                PluralRunData(i) = New Plural
                PluralRunData(i).Name = k
            End If
            PluralRunData(i).Real = a
            PluralRunData(i).Imag = b
            ' A zero imaginary part prints only the real part, so 0+0i prints "0". A zero real
            ' part prints only the imaginary part. For a = 3 and b = -2 the output is "x = 3 -
            ' 2i".
            If b = 0 Then
                If a = Double.PositiveInfinity Then
                    k = k & " = inf"
                ElseIf a = Double.NegativeInfinity Then
                    k = k & " = -inf"
                Else
                    k = k & " = " & a.ToString()
                End If
            ElseIf a = 0 Then
                If b = Double.PositiveInfinity Then
                    k = k & " = inf*i"
                ElseIf b = Double.NegativeInfinity Then
                    k = k & " = -inf*i"
                Else
                    k = k & " = " & b.ToString() & "i"
                End If
            Else
                If a = Double.PositiveInfinity Then
                    k = k & " = inf"
                ElseIf a = Double.NegativeInfinity Then
                    k = k & " = -inf"
                Else
                    k = k & " = " & a.ToString()
                End If
                If b = Double.PositiveInfinity Then
                    k = k & " + inf*i"
                ElseIf b = Double.NegativeInfinity Then
                    k = k & " - inf*i"
                ElseIf b > 0 Then
                    k = k & " + " & b.ToString() & "i"
                Else
                    k = k & " - " & (-b).ToString() & "i"
                End If
            End If
            ' A command ending in ";" updates the variable without echoing it.
            If IsDispConstant Then
                RichTextBox_express.AppendText(vbCrLf & k)
            End If
        End If
10:     RichTextBox_express.SelectionStart = RichTextBox_express.TextLength
    End Sub
    ''' <summary>
    ''' 打开帮助
    ''' </summary>
    ''' <param name="f"></param>
    Private Sub OpenHelp(ByVal f As String)
        ' Aliases are mapped to their help page names, and a trailing "2" is dropped, so "atan2"
        ' opens the "atan" page.
        If f = "lg" Then f = "log10"
        If f = "ln" Then f = "log"
        If f = "ei" Then f = "ExponentialIntegral"
        If f = "logarithmicintegral" Then f = "li"
        If f.EndsWith("2") Then f = Mid(f, 1, f.Length - 1)
        Dim c As String = ApplicationDirectoryName & "help.chm"
        If My.Computer.FileSystem.FileExists(c) Then
            ' The page is opened inside help.chm under the expression-parsing folder of the
            ' application directory.
            Dim HelpBook As String = "/算式解析/" & f & ".htm"
            Help.ShowHelp(Me, c, HelpBook)
            Exit Sub
        End If
        RichTextBox_express.AppendText(vbCrLf & "Help文件丢失.")
    End Sub
    ''' <summary>
    ''' Regex match evaluators returning fixed 15-digit literals for e and pi.
    ''' </summary>
    Private Function replaceE(ByVal temp As System.Text.RegularExpressions.Match) As String
        Return "2.71828182845905"
    End Function
    Private Function replacePi(ByVal temp As System.Text.RegularExpressions.Match) As String
        Return "3.14159265358979"
    End Function
    Private Sub 粘贴ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 粘贴ToolStripMenuItem12.Click
        Paste_Rixh(Me.RichTextBox_express, Clipboard.GetText, True)
    End Sub
    ''' <summary>
    ''' 用来在行数框加行数
    ''' </summary>
    ''' <param name="RichObj">表达式所在的RichTextBox</param>
    ''' <param name="s">欲粘贴的文本</param>
    ''' <param name="IsUp">粘贴内容RichObj.Rtf将更新结果</param>
    ''' <remarks></remarks>
    Private Sub Paste_Rixh(ByRef RichObj As System.Windows.Forms.RichTextBox, ByVal s As String, Optional ByRef IsUp As Boolean = False)
        ' Short pastes are inserted into a hidden copy of the box so that only the affected lines
        ' are recoloured. Longer pastes, or pastes with highlighting off, are inserted as plain
        ' text.
        If IsHighlightF AndAlso s.Length <= 10000 Then
            RichTextBox_HighlightFunction.Rtf = RichObj.Rtf
            RichTextBox_HighlightFunction.SelectionStart = RichObj.SelectionStart
            RichTextBox_HighlightFunction.SelectionLength = RichObj.SelectionLength
            RichTextBox_HighlightFunction.SelectedText = s
            ' Recolouring runs from the line where the selection began to the line holding the
            ' caret after the insert.
            Dim x1 As Int32 = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichObj.SelectionStart)
            Dim x3 As Int32 = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_HighlightFunction.SelectionStart)
            ' The caret position after the insert, restored once the RTF has been copied back.
            Dim x4 As Int32 = RichTextBox_HighlightFunction.SelectionStart
            Dim x As Int32 = RichTextBox_HighlightFunction.Lines.Count
            If x1 < 0 Or x3 < 0 Or x3 >= x Or x1 > x3 Then
                GoTo 10
            Else
                Me.HighlitRichTextBox(RichTextBox_HighlightFunction, RichObj, x1, x3)
                RichObj.SelectionStart = x4
            End If
        Else
10:         PopIsTrue = True
            RichObj.SelectedText = s
            PopIsTrue = False
        End If
    End Sub

    ''' <summary>
    ''' 此函数为从obj.Lines(StartLine)渲染到obj.Lines(EndLine)
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <param name="objTo"></param>
    ''' <param name="StartLine"></param>
    ''' <param name="EndLine"></param>
    ''' <remarks></remarks>
    Public Sub HighlitRichTextBox(ByRef obj As System.Windows.Forms.RichTextBox, ByRef objTo As System.Windows.Forms.RichTextBox, ByVal StartLine As Int32, ByVal EndLine As Int32)
        Dim FirstIndex As Int32
        ' The pattern matches a // comment to the end of the line, a quoted string without ";" or
        ' quote, an unclosed string, or an identifier followed by "(" regardless of case.
        Dim k As Regex = New System.Text.RegularExpressions.Regex("//.*|""[^;""]*""|""[^;""]*|(?i)\b[a-z][a-z\d]*(?=\()")
        Dim m As Match
        ' EndLine is clamped to the last existing line.
        If obj.Lines.Count <= EndLine Then EndLine = obj.Lines.Count - 1
        Dim s As String
        Try
            While StartLine <= EndLine
                FirstIndex = obj.GetFirstCharIndexFromLine(StartLine)
                s = obj.Lines(StartLine)
                ' The whole line is first reset to the default colour, so stale colours from
                ' earlier text disappear.
                obj.SelectionStart = FirstIndex
                obj.SelectionLength = s.Length
                obj.SelectionColor = RichTextBox_math1.ForeColor
                For Each m In k.Matches(s)
                    ' Match positions are line-relative, so FirstIndex converts them to box
                    ' positions. Colouring is applied to RichTextBox_HighlightFunction, the box
                    ' Paste_Rixh passes in.
                    RichTextBox_HighlightFunction.SelectionStart = m.Index + FirstIndex
                    RichTextBox_HighlightFunction.SelectionLength = m.Length
                    If m.Value.StartsWith("""") Then '字符串
                        RichTextBox_HighlightFunction.SelectionColor = HighlightC
                    ElseIf m.Value.StartsWith("//") Then '注解
                        RichTextBox_HighlightFunction.SelectionColor = HighlightN
                    Else '函数
                        RichTextBox_HighlightFunction.SelectionColor = HighlightF
                    End If
                Next
                StartLine = StartLine + 1
            End While
            ListBox1.Focus()
            ' IsHighlightF is cleared while the RTF is copied to the visible box and set again
            ' afterwards, so code that checks the flag sees highlighting as off during the copy.
            PopIsTrue = True
            IsHighlightF = False
            Application.DoEvents()
            objTo.Rtf = obj.Rtf
            Application.DoEvents()
            IsHighlightF = True
            PopIsTrue = False
        Catch ex As Exception

        End Try
        objTo.Focus()
    End Sub
    Private Sub 复制ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 复制ToolStripMenuItem12.Click
        RichTextBox_express.Copy()
    End Sub
    Private Sub 剪切ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 剪切ToolStripMenuItem12.Click
        RichTextBox_express.Cut()
    End Sub
    Private Sub 全选ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全选ToolStripMenuItem12.Click
        RichTextBox_express.SelectAll()
    End Sub
    Private Sub 清空ToolStripMenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 清空ToolStripMenuItem12.Click
        RichTextBox_express.Clear()
    End Sub
    Private Sub RichTextBox_express_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox_express.TextChanged
        ' The arrow label follows the vertical position of the last character, offset by ArrowTop,
        ' and never goes above 40.
        Label_Jiantou.Top = RichTextBox_express.GetPositionFromCharIndex(RichTextBox_express.TextLength).Y + ArrowTop
        If Label_Jiantou.Top < 40 Then Label_Jiantou.Top = 40
        ' Any edit hides the suggestion list and re-runs highlighting on the box.
        Me.ListBox2.Hide()
        Me.HighlightFunction(RichTextBox_express)
        PopIsTrue = False

    End Sub
#End Region

    Private Sub RichTextBox_math1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox_math1.TextChanged
        Label_Jiantou.Top = RichTextBox_math1.GetPositionFromCharIndex(RichTextBox_math1.TextLength).Y + ArrowTop
        If Label_Jiantou.Top < 40 Then Label_Jiantou.Top = 40
        Me.ListBox1.Hide()
        Me.HighlightFunction(RichTextBox_math1)
        PopIsTrue = False
    End Sub

    Private Sub ToolStripMenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        FormFind.Text = "查找"
        ' The find dialog receives the current selection as its search text and the editor as its
        ' target.
        FormFind.findTxe = RichTextBox_math1.SelectedText
        FormFind.rich = RichTextBox_math1
        FormFind.Show()
    End Sub
    Private Sub ToolStripMenuItem10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem10.Click
        ' The selection is lowercased and passed through StrConvSK. If it is a known function
        ' name, that function's help is shown. Otherwise the general matrix help page opens.
        Dim k As String = StrConvSK(RichTextBox_math1.SelectedText.ToLower())
        If FunctinoNameVar.ToLower.IndexOf("|" & k & "|") > -1 Then
            Helpommant(k, Nothing) '查找帮助文件
            Exit Sub
        End If
        k = ApplicationDirectoryName & "help.chm"
        Dim k2 As String
        If My.Computer.FileSystem.FileExists(k) Then
            k2 = "/矩阵运算.html"
            Help.ShowHelp(Me, k, k2)
        Else
            MessageBox.Show("Help文件丢失.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub 保存全部变量ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
End Class
