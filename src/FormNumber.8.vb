' Matrix and polynomial script commands for the form: turning text into numeric matrices, building
' Hamiltonian, Hurwitz, Lehmer and Givens matrices, running DFT/FFT on a one- or two-column
' signal, finding polynomial roots through a companion matrix, and converting between symbolic
' polynomial strings and coefficient rows. Numeric results go into Math1 slots, where the row
' count m is set before SetK stores the array. Symbolic results go into SymsMath(1, i). Names are
' looked up with GetMathIndex/GetSymIndex, which return -1 when unknown, and written through
' MathIndex/SymIndex. Each command then shows its result with 显示矩阵 or DispSyms, or reports a
' problem with DispContant. Polynomial coefficient rows run from the highest power at column 0
' down to the constant.
Imports System.Text.RegularExpressions

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    '多项式系数矩阵
    '符号函数矩阵
    '符号矩阵函数对象
    '函数名称列表

    Public Function SymToMatrix_(ByVal f As String, ByVal Name_ As String) As Integer
        '把字符串f转化为数字矩阵,行之间用换行符分隔,元素之间用空格或逗号分隔.把矩阵储存在数字矩阵名称列表中,失败时返回-1.
        Dim t() As String
        ' IndexMatrix is only assigned after the whole text has parsed, so every failure path
        ' returns -1 before any Math1 slot is touched.
        Dim n, IndexMatrix As Integer
        Dim e As String = f
        '=======================================================================================================================
        e = e.Replace(ChrW(13), "") '去掉回车符
        ' Example: "1, 2" CR LF "3 4" becomes "1  2;3 4", and the loop below collapses the double
        ' space to give "1 2;3 4".
        e = e.Replace(ChrW(10), ";") '用";"代表换行符
        e = e.Replace(ChrW(44), Chr(32)) '逗号替换为空格
        ' Runs of spaces are collapsed one step at a time until none remain, so each row
        ' afterwards has at most one leading and one trailing space.
        Do While e.IndexOf("  ") <> -1
            e = e.Replace("  ", Chr(32))
        Loop
        t = e.Split(";")
        n = t.Length
        Try
            Do While n > 0
                n = n - 1
                ' Because runs were collapsed, removing a single space at each end is enough to
                ' prevent empty tokens in the Split below.
                If t(n).EndsWith(Chr(32)) Then t(n) = Mid$(t(n), 1, t(n).Length - 1)
                '字符串不能以空格结尾
                If t(n).StartsWith(Chr(32)) Then t(n) = Mid$(t(n), 2, t(n).Length - 1)
                '字符串不能以空格开始  
            Loop
            '=======================================================================================================================
            n = t.Length - 1
            ' The first row fixes the column count, and every later row is checked against it. A
            ' trailing newline leaves an empty last row, which has one token and so fails unless
            ' the matrix has a single column.
            Dim St() As String = t(0).Split(" ")
            '用来确认矩阵的列数.St()只是简单标注一行有几个元素.
            Dim m As Integer
            m = St.Length
            ' n is rows-1 here, so k is sized rows × columns.
            Dim k(n, m - 1) As Double
            Dim m0 = m
            '=======================================================================================================================

            Do While n >= 0
                St = t(n).Split(" ")
                If St.Length <> m0 Then
                    '每一行的元素个数必须相同
                    Return -1
                End If
                m = m0
                Do While m > 0
                    m = m - 1
                    ' Each string token is converted implicitly to Double. A non-numeric token
                    ' throws, and the Catch turns that into -1.
                    k(n, m) = St(m)
                Loop
                n = n - 1
            Loop
            '=======================================================================================================================

            IndexMatrix = MathIndex(Name_)
            '下面语句意思为更改数字矩阵名称列表中对应的Math1()变量.
            Math1(IndexMatrix).m = t.Length
            ' Rows are recorded in .m before SetK, the same order every store in this file uses.
            Math1(IndexMatrix).SetK(k)
        Catch ex As Exception
            Return -1
        End Try
        Return IndexMatrix
    End Function

    Private Function Hamiltonian(ByVal k As Double(,), ByVal m As Integer, ByRef ret As Double(,)) As Short
        '输入Hamiltonian矩阵的左上角矩阵k和矩阵行数m.求得Hamiltonian矩阵,要确保m为偶数.
        Dim b As Double(,)
        Dim n, h As Integer
        ' Returns 1 for an odd size, 2 when Math_Matrix_SPD reports -1, and 0 after ret is
        ' written.
        If m Mod 2 = 1 Then Return 1 '输入的m为奇数

        If Run_Function.Math_Matrix_SPD(k) = -1 Then Return 2
        h = m \ 2
        ' m becomes the last index, so b is an m×m matrix of zeros before its two identity blocks
        ' are filled.
        m = m - 1
        ReDim b(m, m)
        '=======================================================================================================================
        n = h
        ' Lower-left block: b(h+i, i) = 1. For m=4, h=2 this sets b(2,0) and b(3,1).
        Do While n <= m
            b(n, n - h) = 1
            n = n + 1
        Loop
        n = 0
        ' Upper-right block: b(i, i+h) = -1. For m=4 this sets b(0,2) and b(1,3), so b =
        ' [[0,-I],[I,0]].
        Do While n <= h - 1
            b(n, n + h) = -1
            n = n + 1
        Loop
        '=======================================================================================================================
        Run_Function.Math_Matrix_Mul(b, k, m + 1, ret)
        Return 0
    End Function

    Private Sub DFTandIDFT(ByVal x As String, ByVal n_ As String, ByVal name_ As String, ByVal IsDFT As Short)
        '把时域函数矩阵x进行变换,生成序列个数为n_,命名为name_
        Dim n, IndexMathond_ As Integer
        Dim ret As Boolean
        Dim k As Double(,)
        Dim k_ As Double(,)
        Dim k0 As Double(,)
        Dim m, m_ As Integer
        ' x must name a numeric matrix; symbols are not accepted here.
        n = GetMathIndex(x)
        If n = -1 Then DispContant("无法识别的矩阵句柄:" & x) : Exit Sub
        '=======================================================================================================================
        ReDim k_(0, 0) : Math1(n).GetK(k_)
        If n_ = "" Then
            ' With no length given, the default is half the element count, which for a two-column
            ' (real, imaginary) matrix is its row count.
            m_ = k_.Length / 2
        Else
            Try
                ' Implicit string-to-Integer conversion; text that is not numeric lands in the
                ' Catch.
                m_ = n_
            Catch ex As Exception
                DispContant("错误的数字变量:" & n_)
                Exit Sub
            End Try
        End If

        ReDim k(0, 0)
        m = Math1(n).m
        ' n is now the column count of the source matrix. Only one or two columns are accepted.
        n = k_.Length \ m
        ReDim k0(0, 0)
        m = m - 1
        If n = 1 Then
            ' k0 always has two columns. A one-column input fills only the real column and leaves
            ' the imaginary column at zero.
            ReDim k0(m, 1)
            n = 0
            Do While n <= m
                k0(n, 0) = k_(n, 0)
                n = n + 1
            Loop
        ElseIf n = 2 Then
            ReDim k0(m, 1)
            n = 0
            Do While n <= m
                k0(n, 0) = k_(n, 0)
                k0(n, 1) = k_(n, 1)
                n = n + 1
            Loop
        Else
            DispContant("矩阵变量维数出错")
            Exit Sub
        End If
        '=======================================================================================================================
        If IsDFT = 1 Then '正变换
            ' k0.Length \ 2 is the number of input samples; m_ is the requested output length.
            ret = Run_Function.Math_Matrix_DFT(k0, k0.Length \ 2, m_, k)
        ElseIf IsDFT = 2 Then  '逆变换
            ret = Run_Function.Math_Matrix_IDFT(k0, k0.Length \ 2, m_, k)
        Else
            If IsDFT = 3 Then  '快速傅里叶变换
                ' The FFT routine signals failure by returning Nothing, checked below. Modes 3 and
                ' 4 differ only in the final Boolean.
                k = Run_Function.Math_Matrix_FFT_IFFT(k0, m_, True)
            ElseIf IsDFT = 4 Then  '快速傅里叶逆变换
                k = Run_Function.Math_Matrix_FFT_IFFT(k0, m_, False)
            Else
                Exit Sub
            End If
            If k Is Nothing Then DispContant("请检查输入的格式是否符合本程序标准.") : Exit Sub
            ret = True
        End If
        ' Only the DFT/IDFT calls can leave ret False, and that case is reported as the length
        ' being out of range.
        If Not ret Then
            DispContant("数字变量超出范围:" & n_)
            Exit Sub
        End If

        IndexMathond_ = MathIndex(name_)
        ' The result is treated as two columns, so its row count is half its element count.
        n = k.Length \ 2
        Math1(IndexMathond_).m = n
        Math1(IndexMathond_).SetK(k)
        显示矩阵(k, n, IndexMathond_)
    End Sub

    Private Sub Helpommant(ByVal name_ As String, ByRef e As KeyEventArgs)
        '打开函数的帮助信息,自定义函数则显示其执行代码
        Dim s, PathVBNET As String
        PathVBNET = ApplicationDirectoryName
        ' FunctinoNameVar is a "|"-delimited list compared in lower case. name_ itself is not
        ' lowered, so only an already lower-case name can match a built-in.
        If FunctinoNameVar.ToLower.IndexOf("|" & name_ & "|") <> -1 Then

            s = PathVBNET & "help.chm"
            If My.Computer.FileSystem.FileExists(s) Then
                ' The topic path inside the compiled help file is built from the function name.
                name_ = "/矩阵运算/" & name_ & ".htm"
                Call Help.ShowHelp(Me, s, name_)

                ' e is Nothing when this is not triggered by a key. Otherwise the key is
                ' suppressed and a line break is added to the input box that is active, chosen by
                ' whether Button_Matrix is enabled.
                If Not e Is Nothing Then
                    e.SuppressKeyPress = True
                    If Button_Matrix.Enabled = True Then
                        RichTextBox_express.AppendText(ChrW(13) & ChrW(10))
                    Else
                        RichTextBox_math1.AppendText(ChrW(13) & ChrW(10))
                    End If
                End If

            Else
                DispContant("Help文件丢失.")
            End If
            Exit Sub
        End If
        ' For names that are not built-in, the search order is Matrix\name.txt (shown as text),
        ' then VBNET\name.txt, then VBNET\name.vb (opened in the code window).
        PathVBNET &= "DefineFunction\"

        s = PathVBNET & "Matrix\" & name_ & ".txt"
        If My.Computer.FileSystem.FileExists(s) Then
            s = name_ & "为自定义函数,其执行代码如下:" & ChrW(13) & ChrW(10) & My.Computer.FileSystem.ReadAllText(s) & ChrW(13) & ChrW(10)
            DispContant(s)
            Exit Sub
        End If

        s = PathVBNET & "VBNET\" & name_ & ".txt"
        If Not My.Computer.FileSystem.FileExists(s) Then
            s = PathVBNET & "VBNET\" & name_ & ".vb"
            If Not My.Computer.FileSystem.FileExists(s) Then
                DispContant("本程序内部不支持本函数的调用:" & name_)
                Exit Sub
            End If
        End If
        ' The file is read with the system default encoding into a hidden RichTextBox so its RTF
        ' can be colored before it is copied.
        RichTextBox_HighlightFunction.Text = My.Computer.FileSystem.ReadAllText(s, System.Text.Encoding.Default)
        FormProgram.FilePath = s
        ' The window stays invisible with IsPop = -1 while ColorFunction colors every line and the
        ' RTF is copied. IsPop returns to 0 before the window is shown.
        FormProgram.IsPop = -1
        FormProgram.Visible = False
        FormProgram.Show()
        FormProgram.ColorFunction(0, RichTextBox_HighlightFunction.Lines.Count - 1)
        FormProgram.RichTextBox_Code.Rtf = RichTextBox_HighlightFunction.Rtf
        FormProgram.IsPop = 0
        FormProgram.Visible = True
        FormProgram.Focus()
    End Sub
    '函数添加代码用
    Private Sub 创建符号变量(ByVal code As String)
        '脚本语句syms a "a*2",创建或修改符号变量
        Dim i As Integer
        Dim h As String

        ' InStrRev gives the 1-based position of the last LF, or 0 if there is none, so i points
        ' at the start of the last line. The Mid$ length code.Length - i drops exactly the final
        ' character.
        i = InStrRev(code, ChrW(10)) + 1 '取最后一行,例如运行语句为syms f "x^2"
        code = Mid$(code, i, code.Length - i) '去掉结尾的引号

        ' Example: the line f = "x^2 (closing quote already dropped) has its first quote at index
        ' 4. h becomes "f=", then "f", and code becomes x^2.
        i = code.IndexOf(ChrW(34))
        ' Without a quote, or with the quote as the last character, there is no expression, and
        ' nothing is created.
        If i = -1 Or i = code.Length - 1 Then Exit Sub
        h = Mid$(code, 1, i).Replace(Chr(32), "").ToLower
        code = Mid$(code, i + 2, code.Length - i - 1)
        If code.Trim = "" Then Exit Sub
        If h.EndsWith("=") Then h = Mid$(h, 1, h.Length - 1) '去掉等号
        If h = "" Then h = "ans"

        i = SymIndex(h)
        ' Spaces are stripped from the expression as well as from the name before storing.
        code = code.Replace(Chr(32), "")
        SymsMath(1, i) = code
        Call DispSyms(i)
    End Sub
    '函数添加代码用
    Private Sub Hurwitz(ByVal x As String, ByVal y As String, ByVal name_ As String)
        'x为多项式函数句柄,y为自变量名称.创建Hurwitz矩阵

        Dim n, m, i, r, c, h As Integer
        Dim k0 As Double(,)
        Dim k As Double(,)

        ReDim k0(0, 0)
        '=======================================================================================================================

        m = GetMathIndex(x)
        If m > -1 Then
            ' Coefficients must come as a single row: either a one-row matrix, or a symbolic
            ' polynomial converted with y as the variable.
            If Math1(m).m > 1 Then DispContant("创建Hurwitz矩阵时,多项式系数矩阵必须是行数为1的矩阵") : Exit Sub
            Math1(m).GetK(k0)
        Else
            m = GetSymIndex(x)
            If m = -1 Then DispContant("无法识别的句柄:" & x) : Exit Sub
            If Not PolyGetMatrixFromSym(SymsMath(1, m), y, k0) Then DispContant("非多项式句柄:" & x) : Exit Sub
        End If
        '=======================================================================================================================

        If k0.Length < 2 Then DispContant("用本函数创建矩阵时,多项式系数不能少于2个.") : Exit Sub
        ' For L coefficients, k has L+1 rows and L columns. Columns are filled from the last to
        ' the first.
        n = k0.Length - 1
        m = k0.Length
        r = m
        c = n
        ReDim k(m, n)
        i = n
        ' Each column copies coefficients starting at index c while walking upward from row r. c
        ' drops by 2 per column, and once it goes negative the overshoot shifts r up instead. For
        ' a0,a1,a2 the rows come out as [a1,0,0], [a0,a2,0], [0,a1,0], [0,a0,a2].
        Do While i >= 0
            h = r
            m = c
            Do While m <= n
                ' Stops a column when it runs past row 0 before the coefficients are used up.
                If h < 0 Then Exit Do
                k(h, i) = k0(0, m)
                h -= 1
                m += 1
            Loop
            c = c - 2
            If c < 0 Then r = r + c : c = 0
            i -= 1
        Loop
        '=======================================================================================================================

        n = MathIndex(name_)
        ' The stored row count is the array's first dimension, L+1.
        Math1(n).m = k.GetLength(0)
        Math1(n).SetK(k)
        显示矩阵(k, Math1(n).m, n)
    End Sub
    '函数添加代码用
    Private Sub Lehmer(ByVal n As Integer, ByRef k As Double(,))
        Dim x, y As Integer
        ' n becomes the last index of an n×n result; ReDim starts every entry at zero, so the +=
        ' below acts as an assignment.
        n -= 1
        ReDim k(n, n)
        '=======================================================================================================================
        x = 0
        Do While x <= n
            k(x, x) = 1
            y = x
            Do While y < n
                y += 1
                ' The upper triangle gets (x+1)/(y+1) and is mirrored below. For n=3: k(0,1)=1/2,
                ' k(0,2)=1/3, k(1,2)=2/3, with 1 on the diagonal.
                k(x, y) += (x + 1) / (y + 1)
                k(y, x) = k(x, y)
            Loop
            x += 1
        Loop
        '=======================================================================================================================
    End Sub

    Private Sub ColSum(ByVal k As Double(,), ByVal m As Integer, ByRef ret As Double(,))
        '把k()每一行的元素加起来,结果为一列,m为k()的行数,函数执行完k()不会改变
        Dim n, i, j As Integer
        ' j is the last column index, taken from the element count and the row count m.
        j = k.Length \ m - 1
        m -= 1
        ' ReDim zeroes ret, so each row sum starts at 0. Example: [[1,2],[3,4]] with m=2 gives
        ' [3;7].
        ReDim ret(m, 0)
        '=======================================================================================================================
        i = 0
        Do While i <= m
            n = 0
            Do While n <= j
                '这两个循环求解SUM(i)=SUM(i)+k(i,n)
                ret(i, 0) += k(i, n)
                n += 1
            Loop
            i += 1
        Loop
        '=======================================================================================================================
    End Sub
    '函数添加代码用
    Private Sub Givens(ByVal xf As String, ByVal yf As String, ByVal name_ As String)
        'xf为待约变矩阵,yf为消去向量,name_为Givens约变矩阵名称
        'xf,yf可以是数字也可以是数字矩阵变量,两者行数必须一致.

        Dim x, y, j, h, r As Integer
        Dim xf0 As Double(,)
        Dim yf0 As Double(,)
        Dim xm As Double(,)
        Dim yf_ As Double(,)
        Dim flag As Boolean
        Dim a_ As Double
        Dim w As Double(,)
        Dim sv As Double(,) 'Svd求解用

        ReDim xf0(0, 0), yf0(0, 0), sv(0, 0), w(0, 0)
        '=======================================================================================================================

        x = GetMathIndex(xf)
        If x = -1 Then

            Try
                xf0(0, 0) = xf
                j = 1
            Catch ex As Exception
                DispContant("非矩阵变量或者非数字变量:" & xf)
                Exit Sub
            End Try
        Else
            Math1(x).GetK(xf0)
            j = Math1(x).m
        End If

        y = GetMathIndex(yf)
        '判断消去向量是否为数字矩阵变量名称
        If y = -1 Then

            Try
                yf0(0, 0) = yf
                r = 1
            Catch ex As Exception
                DispContant("非矩阵变量或者非数字变量:" & yf)
                Exit Sub
            End Try
        Else
            Math1(y).GetK(yf0)
            r = Math1(y).m
        End If

        If j <> r Then DispContant("矩阵维数不对应,行数必须一致") : Exit Sub
        '行数相等,列数可以不一样
        h = xf0.Length \ j - 1
        j = j - 1
        ReDim xm(j, h)
        flag = True '全0矩阵时为True
        '=======================================================================================================================
        x = 0
        Do While x <= j
            y = 0
            Do While y <= h
                ' xm holds |xf|. flag stays True only when every entry is zero.
                xm(x, y) = Math.Abs(xf0(x, y))
                If flag AndAlso xm(x, y) > 0 Then flag = False
                y = y + 1
            Loop
            x = x + 1
        Loop
        '=======================================================================================================================
        If flag Then
            ' An all-zero xf yields the fixed 2×2 result [[0,1],[-1,0]] with 2 rows.
            ReDim w(1, 1)
            w(0, 1) = 1
            w(1, 0) = -1
            j = 2
        Else
            a_ = 0
            ' r now holds the column count of yf.
            r = yf0.Length \ r

            ' For a single row, a_ is the Euclidean length of the xf row and the yf row taken
            ' together.
            If j = 0 Then '只有一行时,直接求2范数
                x = 0
                Do While x <= h
                    a_ += xf0(0, x) * xf0(0, x)
                    x = x + 1
                Loop
                x = 0
                Do While x <= yf0.Length - 1
                    a_ += yf0(0, x) * yf0(0, x)
                    x = x + 1
                Loop
                a_ = Math.Sqrt(a_)

            Else

                ' Otherwise xf and yf are placed side by side, and a_ becomes the largest entry of
                ' the first column of the SVD output.
                ReDim w(j, xf0.Length + yf0.Length - 1)
                '=======================================================================================================================
                x = 0
                Do While x <= j
                    y = 0
                    Do While y <= h
                        w(x, y) = xf0(x, y)
                        y = y + 1
                    Loop
                    y = h + 1
                    Do While y <= h + r
                        w(x, y) = yf0(x, y - h - 1)
                        y = y + 1
                    Loop
                    x = x + 1
                Loop
                '=======================================================================================================================
                If Run_Function.Math_Matrix_Svd(w, j + 1, sv) < 1 Then
                    DispContant("函数运行失败.")
                    Exit Sub
                End If
                x = sv.Length
                '=======================================================================================================================
                a_ = sv(0, 0)
                Do While x > 1
                    x = x - 1
                    If sv(x, 0) > a_ Then a_ = sv(x, 0)
                Loop
                '=======================================================================================================================
            End If

            x = 0
            '=======================================================================================================================
            Do While x <= j
                y = 0
                Do While y <= r - 1
                    ' yf is scaled by a_, and yf_ below holds |xf| / a_. These are the two blocks
                    ' of the result.
                    yf0(x, y) = yf0(x, y) / a_
                    y = y + 1
                Loop
                x = x + 1
            Loop
            '=======================================================================================================================
            ReDim yf_(j, h)
            '=======================================================================================================================
            x = 0
            Do While x <= j
                y = 0
                Do While y <= h
                    yf_(x, y) = xm(x, y) / a_
                    y = y + 1
                Loop
                x = x + 1
            Loop
            '=======================================================================================================================

            Run_Function.Math_Matrix_Pinv(xm, sv)
            Run_Function.Math_Matrix_Mul(xf0, sv, h + 1, xm)
            Run_Function.Math_Matrix_Mul(xm, yf0, j + 1, xf0)
            ' w has twice xf's rows: the top half is [yf_ | xf0] and the bottom half is [-xf0 |
            ' yf_]. Example with xf=3, yf=4: a_=5, giving [[0.6,0.8],[-0.8,0.6]].
            ReDim w(j + j + 1, h + r)
            '=======================================================================================================================
            x = 0
            Do While x <= j
                y = 0
                Do While y <= h
                    w(x, y) = yf_(x, y)
                    y = y + 1
                Loop
                y = h + 1
                Do While y <= h + r
                    w(x, y) = xf0(x, y - h - 1)
                    y = y + 1
                Loop
                x = x + 1
            Loop
            '=======================================================================================================================
            j = j + 1
            '=======================================================================================================================
            x = j
            Do While x <= j + j - 1
                y = 0
                Do While y <= r - 1
                    w(x, y) = -xf0(x - j, y)
                    y = y + 1
                Loop
                y = r
                Do While y <= r + h
                    w(x, y) = yf_(x - j, y - r)
                    y = y + 1
                Loop
                x = x + 1
            Loop
            '=======================================================================================================================
            j = j + j
        End If

        ' j has been doubled, so the stored row count covers both halves.
        x = MathIndex(name_)
        Math1(x).m = j
        Math1(x).SetK(w)
        'x是Givens矩阵的句柄
        显示矩阵(w, j, x)
    End Sub

    Private Sub Polyeig(ByVal f As String, ByVal x As String, ByVal name_ As String)
        '求解多项式f的所有根.name_是保存根的符号变量,x是自变量,f是数字矩阵变量或者符号多项式,f必须至少二项.
        Dim n, i As Integer
        Dim f0, f1 As Double(,)
        Dim f_ As Double(,)
        Dim flag As Boolean

        n = GetMathIndex(f)
        ReDim f0(0, 0)
        '将符号转化为相应格式数字矩阵,为下一步求解作准备.
        n = GetMathIndex(f)
        ' A numeric name is tried first, then a symbolic one converted with x as the variable.
        If n = -1 Then
            'f对应的数字矩阵不存在,则可能是符号句柄.
            n = GetSymIndex(f)
            If n = -1 Then DispContant("无法识别的变量:" & f) : Exit Sub
            f = SymsMath(1, n)
            If Not PolyGetMatrixFromSym(f, x, f0) Then Exit Sub
        Else
            If Math1(n).m > 1 Then DispContant("多项式系数矩阵必须是行数为1的矩阵") : Exit Sub
            Math1(n).GetK(f0)  'f0是一行的数字矩阵
            n = 0
            'f0中第一个不为0的元素索引为n
            Do While n < f0.Length
                If f0(0, n) <> 0 Then Exit Do
                n = n + 1
            Loop
            If n > 0 Then
                ' If the first nonzero entry is the constant, or there is none, one element
                ' remains and the length check below rejects it.
                If n >= f0.Length - 1 Then
                    ReDim f0(0, 0) '只剩常数项或者所有元素全为0
                Else
                    i = 0
                    Do While n < f0.Length
                        f0(0, i) = f0(0, n)
                        n = n + 1
                        i = i + 1
                    Loop
                    i = i - 1
                    ReDim Preserve f0(0, i) '把n前面元素全部删除
                End If
            End If
        End If

        ReDim f1(0, 1)

        If f0.Length = 1 Then
            DispContant("多项式系数个数必须大于1才有意义") : Exit Sub
        ElseIf f0.Length = 2 Then
            ' Linear case a·x+b: f1 holds b/a, and the sign flip below gives the root -b/a.
            ' Example: [2,4] gives -2.
            f1(0, 0) = f0(0, 1) / f0(0, 0)
        Else
            n = f0.Length
            ' Divides by the leading coefficient to make the polynomial monic. f0(0,0) itself is
            ' left unchanged, so only indices 1 and up are used afterwards.
            Do While n > 1
                n = n - 1
                f0(0, n) = f0(0, n) / f0(0, 0)
            Loop
            n = f0.Length - 2
            ' Companion matrix of size degree×degree: ones on the subdiagonal and first row
            ' [c1,-c2,c3,...]. The alternating signs make its eigenvalues the negatives of the
            ' roots, which is why each value is negated below.
            ReDim f_(n, n)
            '第0行为系数
            flag = True
            n = 1

            Do While n < f0.Length
                If n < f0.Length - 1 Then
                    f_(n, n - 1) = 1
                    '第n行第n-1列为1
                End If

                If flag Then
                    f_(0, n - 1) = f0(0, n)
                    flag = False
                Else
                    flag = True
                    f_(0, n - 1) = -f0(0, n)
                End If
                n = n + 1
            Loop
            n = f0.Length - 1
            ' f1 receives one eigenvalue per row, with the real part in column 0 and the imaginary
            ' part in column 1. Example: x^2-3x+2 gives eigenvalues -1 and -2, and so roots 1 and
            ' 2.
            If Run_Function.Math_Matrix_EigenValue(f_, n, 400, 7, f1, True) = False Then DispContant("求解失败") : Exit Sub
        End If
        n = f1.Length / 2
        f = ""

        ' Lines are prepended while n counts down, so the text reads x(1)= first. Zero parts are
        ' omitted; "0" is written only when both parts are zero.
        Do While n > 0
            x = "x(" & n.ToString & ")="
            n -= 1
            f1(n, 0) = -f1(n, 0)
            f1(n, 1) = -f1(n, 1)
            If f1(n, 0) = 0 Then
                If f1(n, 1) = 0 Then
                    x &= "0" '实部为0,虚部为0
                Else
                    '实部为0,虚部为f1(n,1)
                    x = x & f1(n, 1).ToString & "i"
                End If
            Else
                x &= f1(n, 0).ToString '实部为f1(n,0)
                If f1(n, 1) <> 0 Then
                    '实部为f1(n,0),虚部为f1(n,1)
                    x = x & "+" & f1(n, 1).ToString & "i"
                End If
            End If
            f = x & ChrW(13) & ChrW(10) & f
        Loop
        ' Removes the trailing CR LF and turns "+-" into "-" for negative imaginary parts.
        f = Mid$(f, 1, f.Length - 2).Replace("+-", "-")
        n = SymIndex(name_)
        ' 修改变量Name_的内容
        SymsMath(1, n) = f
        Call DispSyms(n)
    End Sub

    Private Function PolyGetMatrixFromSym(ByVal f As String, ByVal x As String, ByRef k As Double(,)) As Boolean
        'f是符号多项式.x是自变量名称,本函数把f转化为一行的数字矩阵k,从左到右依次为高次项到常数项,多项式不能含有括号和小数指数
        Dim t() As String
        Dim n, i, j As Integer
        Dim n0 As Double
        Dim c0 As Double(,)
        Dim ret As Boolean

        ' Any other variable name is replaced by x where it stands as a whole word (the pattern
        ' uses \b), so the parsing below only needs to look for "x".
        If x <> "x" Then f = RegReplace(f, "\b" & x & "\b", "x")
        ' Rejects a '.' right after ^digits (a decimal exponent) and any parenthesis.
        Dim reg As New Regex("(?<=\^\d+)[\.]|[\()]")
        f = Run_Function.Simplef(f) '化简表达式
        If f = "" Or reg.IsMatch(f) Then DispContant("不符合规定的多项式") : Return False

        ' Removing '*' turns "3*x^2" into "3x^2". Below, a bare x gets coefficient 1 or -1, and
        ' "-" becomes "+-" so that splitting on "+" keeps the signs.
        f = f.Replace(ChrW(42), "")
        f = f.Replace("+x", "+1x") '系数为1时可能没有系数
        f = f.Replace("-x", "-1x") '系数为-1时可能没有系数
        If f.StartsWith("x") = True Then
            '首项没有系数时补1
            f = "1" + f
        End If
        f = f.Replace("-", "+-")
        If f.StartsWith("+") Then f = Mid$(f, 2, f.Length - 1)

        ' Example: "x^2-x+2" becomes "1x^2+-1x+2" and splits into "1x^2", "-1x", "2".
        t = f.Split("+")
        n = t.Length - 1
        ReDim c0(n, 1)
        Try
            '此时f必须是没有空格的正规多项式,不符合的话就不运行

            n0 = 0
            Do While n >= 0
                i = t(n).IndexOf("x")
                If i = -1 Then
                    ' A term without x is the constant, and its exponent column stays at 0 from
                    ' the ReDim.
                    c0(n, 0) = t(n)
                Else
                    c0(n, 0) = Mid$(t(n), 1, i) '系数
                    t(n) = Mid$(t(n), i + 1, t(n).Length - i)
                    '此时t(n)只有x和指数,例如"x^10"
                    If t(n).StartsWith("x^") Then
                        ' The exponent text after "x^" is converted to Double. A term with x but
                        ' no "^" counts as power 1.
                        c0(n, 1) = Mid$(t(n), 3, t(n).Length - 2) '指数
                    Else
                        c0(n, 1) = 1 '没有x^指数项
                    End If
                End If
                '最高次
                If c0(n, 1) > n0 Then n0 = c0(n, 1)
                n = n - 1
            Loop
            i = n0
            ReDim k(0, i)
            n = t.Length
            Do While n > 0
                n = n - 1
                ' Column = highest power minus the term's power, so degrees that are absent stay
                ' 0. Example: "1x^3+1x" gives [1,0,1,0].
                j = i - CInt(c0(n, 1))
                k(0, j) = k(0, j) + c0(n, 0) '注意累加,例如f="x^2+x^2+x+2"后续项不能覆盖前面的项
            Loop
            ret = True
        Catch ex As Exception
            DispContant("不符合规定的多项式")
            ret = False
        End Try
        Return ret
    End Function

    Private Function PolySymToMatrix(ByVal f As String, ByVal x As String, ByVal name_ As String) As Boolean
        '把符号句柄f转化为数字矩阵name_.x代表自变量
        '矩阵只有一行,从左到右依次为高次项到常数项
        Dim m As Integer
        Dim n As Double(,)
        Dim flag As Boolean

        m = GetSymIndex(f)
        ' Returns False both for an unknown symbol and for text that does not parse as a
        ' polynomial; only on success is a one-row matrix stored.
        If m = -1 Then Return False '不存在
        f = SymsMath(1, m)
        '将符号转化为相应格式数字矩阵,为下一步求解作准备.
        f = f.Replace(" ", "")
        ReDim n(0, 0)
        flag = PolyGetMatrixFromSym(f, x, n)
        If flag Then
            m = MathIndex(name_)
            Math1(m).m = 1
            Math1(m).SetK(n)
            显示矩阵(n, 1, m)
            Return True
        End If
        Return False
    End Function

    Private Sub PolySturm_(ByVal f As String, ByVal x As String, ByVal value_ As String, ByVal name_ As String)
        Dim m As Integer
        Dim k As Double(,)
        Dim n As Double

        m = GetMathIndex(f)
        Try
            ' value_ must convert to Double before anything else is looked up.
            n = value_
        Catch ex As Exception
            DispContant("错误的数据" & value_)
            Exit Sub
        End Try

        ReDim k(0, 0)
        If m = -1 Then
            '判断f是否为符号变量句柄
            m = GetSymIndex(f)
            If m = -1 Then DispContant("无法识别的变量名称:" & f) : Exit Sub
            If PolyGetMatrixFromSym(SymsMath(1, m), x, k) = False Then DispContant("此符号句柄不是正规的符号多项式" & f) : Exit Sub
        Else
            If Math1(m).m <> 1 Then DispContant("多项式系数矩阵必须是行数为1的矩阵") : Exit Sub
            Math1(m).GetK(k)
        End If

        ' A negative result from PolySturm is treated as failure. Otherwise the number is stored
        ' as a 1×1 matrix.
        n = PolySturm(k, 1, f, n)
        If n < 0 Then DispContant("求解失败") : Exit Sub
        m = MathIndex(name_)
        ReDim k(0, 0)
        k(0, 0) = n
        Math1(m).m = 1
        Math1(m).SetK(k)
        显示矩阵(k, 1, m)
    End Sub

    Private Sub PolyCreate(ByVal type_ As String, ByVal n_ As String, ByVal name_ As String)
        'type_为数字矩阵名称或者多项式类型,n_为整数
        Dim m As Integer
        Dim k As Double(,)

        ' When type_ is not a matrix name, n_ must be an integer, and Run_Function.GetPoly builds
        ' the polynomial text; an empty result counts as bad arguments. When type_ is a matrix, n_
        ' is ignored.
        m = GetMathIndex(type_)
        If m = -1 Then
            Try
                '此时n_为整数.
                m = n_
                type_ = Run_Function.GetPoly(m, 1, type_, 0, False)
                If type_ = "" Then DispContant("参数有误") : Exit Sub
                '把多项式保存到符号变量name_
                m = SymIndex(name_)
                SymsMath(1, m) = type_
                Call DispSyms(m)
            Catch ex As Exception
                DispContant("参数有误")
            End Try
        Else
            ReDim k(0, 0)
            Math1(m).GetK(k)
            Call PolyCreate2(k, Math1(m).m, name_)
        End If

    End Sub

    Private Sub PolyCreate2(ByVal k As Double(,), ByVal m As Integer, ByVal name_ As String)
        '由m行的系数矩阵k创建多项式name_
        Dim i, h, n, j As Integer
        Dim q As String

        n = k.Length \ m
        '只关注数字矩阵变量,n必然>=1
        i = k.Length - 1

        q = ""
        m = m - 1
        n = n - 1
        '将数字矩阵转化为符号q
        '=======================================================================================================================
        h = 0
        Do While h <= m
            j = 0
            Do While j <= n
                ' Zero coefficients are skipped, and positive ones get an explicit '+'.
                If k(h, j) > 0 Then
                    'k()的元素从左到右依次为高次项系数
                    q += ChrW(43) & k(h, j).ToString & ChrW(42) & "x^" & i.ToString
                ElseIf k(h, j) < 0 Then
                    q &= k(h, j).ToString & ChrW(42) & "x^" & i.ToString
                End If
                i -= 1
                j += 1
            Loop
            h = h + 1
        Loop
        '=======================================================================================================================
        If q = "" Then q = "0" 'k全部为0
        ' Example: [1,-3,2] builds "+1*x^2-3*x^1+2*x^0", which these replacements reduce to
        ' "x^2-3*x+2". An x^1 term with nothing after it keeps its "^1".
        q = q.Replace(ChrW(42) & "x^0", "")
        q = q.Replace("x^1+", "x+")
        q = q.Replace("x^1-", "x-")
        q = q.Replace("+1" & ChrW(42) & "x", "+x")
        q = q.Replace("-1" & ChrW(42) & "x", "-x")
        If q.StartsWith("+") Then q = Mid$(q, 2, q.Length - 1) '去掉开头的加号
        i = SymIndex(name_)
        SymsMath(1, i) = q
        Call DispSyms(i)
    End Sub
    '函数添加代码用
    Private Function PolyAddandSub(ByVal k1 As Double(,), ByVal k2 As Double(,), ByRef ret As Double(,), ByVal IsAdd As Boolean) As Integer
        '求解多项式的加法和减法.系数按从高次到低次排列在一行中,例如4x^4+3x^3+2x^2+x+100排列为:  4  3  2  1  100
        '有缺项的,例如x^3+x,排列:1  0  1  0
        'IsAdd为True时ret=k1+k2,否则ret=k1-k2,不会修改k1,k2的值
        Dim n, n0 As Integer
        ' Both inputs are single rows, and ret is as long as the longer one.
        n = k1.Length
        If n < k2.Length Then n = k2.Length
        n = n - 1
        ReDim ret(0, n)
        '=======================================================================================================================
        n = k1.Length
        n0 = ret.Length
        Do While n > 0
            n = n - 1
            n0 = n0 - 1
            ret(0, n0) += k1(0, n)
        Loop
        n = k2.Length
        n0 = ret.Length
        If IsAdd = True Then
            '用加法
            Do While n > 0
                n = n - 1
                n0 = n0 - 1
                ret(0, n0) += k2(0, n)
            Loop
        Else
            '用减法
            Do While n > 0
                n = n - 1
                n0 = n0 - 1
                ret(0, n0) -= k2(0, n)
            Loop
        End If
        '=======================================================================================================================
        Return ret.Length
    End Function
End Class
