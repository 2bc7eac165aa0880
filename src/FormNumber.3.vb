' Reads the calculator's matrix{...}, symbol{...} and plural{...} text blocks into three tables:
' Math1 holds matrices, SymsMath holds symbol names in row 0 beside their text in row 1, and
' PluralRunData holds complex values. GetMatrix builds a matrix from row and column text that may
' splice in existing matrices. MathIndex and SymIndex look up a name in one table and move it
' there from the other when it is stored as the other kind. RunCode wraps a code fragment in a
' module, compiles it in memory and returns what its Main gives back. File listing and row or
' column sorting helpers sit beside these.
Imports System.CodeDom.Compiler
Imports System.Text.RegularExpressions
Partial Public Class FormNumber
    Inherits Form
    Public Sub ReadMatrixVariable(ByVal str As String)
        ' The whole text is lower-cased first, so every table name and section keyword is matched
        ' in lower case; each of the three sections is optional and handled on its own.
        str = StrConvSK(str).ToLower
        '替换掉数字π
        str = RegReplace(str, "\bπ\b", "pi")

        Dim i As Int32
        Dim m1 As Match
        Dim name_ As String

        ' The match is greedy and must end on a '}', so it runs from after "matrix{" to the last
        ' '}' anywhere in the text; only name = [ ... ] entries inside it are used.
        Dim reg As New Regex("(?<=matrix{)(\n|.)+(?<=})")
        If reg.IsMatch(str) Then
            Dim str1 As String = reg.Match(str).Value
            Dim reg_ As New Regex("[a-z][\da-z_]* *\= *\[[^\]]+\]")
            For Each m1 In reg_.Matches(str1)
                Dim str2 As String = m1.Value
                i = str2.IndexOf("=")
                name_ = Mid(str2, 1, i).Replace(" ", "")
                ' For "a = [1 2\n3 4]", '=' is at 2 so the name is "a"; '[' is at 4, so Mid starts
                ' at 1-based 6 and takes 13 - 6 = 7 characters, "1 2\n3 4", dropping the closing
                ' bracket.
                i = str2.IndexOf("[") + 2
                str2 = Mid(str2, i, str2.Length - i)
                ' Runs of spaces collapse to one so each gap becomes exactly one comma, and
                ' newlines become row separators, turning the example above into "1,2;3,4".
                Do While str2.IndexOf("  ") > -1
                    str2 = str2.Replace("  ", " ")
                Loop
                str2 = str2.Replace(" ", ",").Replace(ChrW(10), ";")
                str2 = Run_Function.Trim_(str2)
                SymToMatrix_(str2, name_)
            Next
        End If
        ' This pattern is lazy, so the symbol section ends at the first '}' after "symbol{".
        reg = New Regex("(?<=symbol{)(\n|.)+?(?<=})")
        If reg.IsMatch(str) Then
            Dim str1 As String = reg.Match(str).Value
            Dim reg_ As New Regex("[a-z][\da-z_]* *\=.+")
            For Each m1 In reg_.Matches(str1)
                Dim str2 As String = m1.Value
                i = str2.IndexOf("=")
                name_ = Mid(str2, 1, i).Replace(" ", "")
                ' i is the zero-based position of '=', so 1-based start i + 2 is the character
                ' after it; for "f = x+1" this gives " x+1" before trimming.
                str2 = Mid(str2, i + 2, str2.Length - i - 1)
                str2 = Run_Function.Trim_(str2)
                ' SymIndex finds or creates the column and removes any matrix of that name, so the
                ' text lands in row 1 beside the name.
                i = SymIndex(name_)
                SymsMath(1, i) = str2
            Next
        End If
        reg = New Regex("(?<=plural{)(\n|.)+(?<=})")
        If reg.IsMatch(str) Then
            Dim str1 As String = reg.Match(str).Value
            '替换e的代数意义
            str1 = RegReplace(str1, "\be\b", "2.71828182845905")
            '替换掉数字π
            str1 = RegReplace(str1, "\bpi\b", "3.14159265358979")
            Dim reg_ As New Regex("[a-z][\da-z_]* *\=.+")
            Dim str2 As String
            Dim im_ As Double
            Dim re_ As Double
            For Each m1 In reg_.Matches(str1)
                str2 = m1.Value
                i = str2.IndexOf("=")
                name_ = Mid(str2, 1, i).Replace(" ", "")
                '应规避i,pi,e三个符号
                If name_ <> "i" And name_ <> "pi" And name_ <> "e" Then
                    str2 = Mid(str2, i + 2, str2.Length - i - 1).Replace(" ", "")

                    ' A value is stored only when the parse succeeds; the second argument's result
                    ' goes to Real and the third's to Imag.
                    If Run_Function.PluralRunMain(str2, im_, re_) Then

                        i = PluralIndex(name_)
                        PluralRunData(i).Real = im_
                        PluralRunData(i).Imag = re_
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Three passes run over the rows: the first measures the width of row 0, the second checks
    ''' every row against it and sums row heights, and the third fills the array; a cell is a
    ''' number, "inf", "-inf" or the name of an existing matrix placed as a block.
    ''' </summary>
    Private Sub GetMatrix(ByVal comment As String, ByVal name_ As String)
        comment = StrConvSK(comment)
        Do While comment.IndexOf("  ") <> -1
            comment = comment.Replace("  ", " ")
        Loop
        Do While comment.IndexOf(";;") <> -1
            comment = comment.Replace(";;", ";")
        Loop
        ' Spaces next to commas and semicolons are removed before the remaining spaces become
        ' commas, so "1 , 2" yields "1,2" rather than "1,,,2".
        comment = comment.Replace(" ,", ",")
        comment = comment.Replace(", ", ",")
        comment = comment.Replace(ChrW(10), ";")
        comment = comment.Replace("; ", ";")
        comment = comment.Replace(" ;", ";")
        Dim str() As String
        Dim m1, l1, r1, r2, k1, k2, c1, l2 As Int32
        Dim k(,) As Double
        Dim row_, rowHeight As Int32
        Dim st() As String
        Dim num(,) As Double

        Try
            ' One trailing and then one leading space or ';' are stripped, so the split below gets
            ' no empty first or last row from them.
            If comment.EndsWith(" ") Then
                comment = Mid(comment, 1, comment.Length - 1)
            End If
            If comment.EndsWith(";") Then
                comment = Mid(comment, 1, comment.Length - 1)
            End If
            If comment.StartsWith(";") Then
                comment = Mid(comment, 2, comment.Length - 1)
            End If
            If comment.StartsWith(" ") Then
                comment = Mid(comment, 2, comment.Length - 1)
            End If
            comment = comment.Replace(" ", ",")
            k1 = 0
            r2 = 0
            k2 = 0
            row_ = 0
            st = comment.Split(";")
            ReDim num(0, 0)
            str = st(0).Split(",")
            m1 = GetMathIndex(str(0))
            ' A plain cell has height 1; a matrix name sets the row height r2 to that matrix's row
            ' count m.
            If m1 = -1 Then
                If str(0) = "inf" Then
                    num(0, 0) = Double.PositiveInfinity
                ElseIf str(0) = "-inf" Then
                    num(0, 0) = Double.NegativeInfinity
                Else
                    num(0, 0) = str(0)
                End If

                r2 = 1
            Else
                r2 = Math1(m1).m
            End If
            k1 = 0
            For m1 = 0 To str.Length - 1
                l1 = GetMathIndex(str(m1))
                If l1 = -1 Then
                    If r2 > 1 Then
                        ' Assigning "" to a Double element raises a conversion exception, which
                        ' the Catch reports as bad data; this is how a mismatch is rejected, e.g.
                        ' "A,5" where A has 2 rows puts a single number beside a taller block.
                        num(0, 0) = ""
                    End If
                    If str(0) = "inf" Then
                        num(0, 0) = Double.PositiveInfinity
                    ElseIf str(0) = "-inf" Then
                        num(0, 0) = Double.NegativeInfinity
                    Else
                        num(0, 0) = str(0)
                    End If

                    k1 += 1
                Else
                    If r2 <> Math1(l1).m Then
                        num(0, 0) = ""
                    End If
                    Math1(l1).GetK(num)
                    ' The block's element count divided by its row count is its column count, so
                    ' k1 ends as the width of row 0.
                    k1 = k1 + num.Length \ r2
                End If
            Next
            ' For each row, the width k2 must equal k1 and every block must share the row's
            ' height; row_ sums the heights into the total row count.
            For m1 = 0 To st.Length - 1
                str = st(m1).Split(",")
                k2 = 0
                l1 = GetMathIndex(str(0))
                If l1 = -1 Then
                    r2 = 1
                    If str(0) = "inf" Then
                        num(0, 0) = Double.PositiveInfinity
                    ElseIf str(0) = "-inf" Then
                        num(0, 0) = Double.NegativeInfinity
                    Else
                        num(0, 0) = str(0)
                    End If
                Else
                    r2 = Math1(l1).m
                End If
                For r1 = 0 To str.Length - 1
                    l1 = GetMathIndex(str(r1))
                    If l1 = -1 Then
                        If r2 > 1 Then
                            num(0, 0) = ""
                        End If
                        If str(r1) = "inf" Then
                            num(0, 0) = Double.PositiveInfinity
                        ElseIf str(r1) = "-inf" Then
                            num(0, 0) = Double.NegativeInfinity
                        Else
                            num(0, 0) = str(r1)
                        End If
                        k2 += 1
                    Else
                        If r2 <> Math1(l1).m Then
                            num(0, 0) = ""
                        End If
                        Math1(l1).GetK(num)
                        k2 = k2 + num.Length \ r2
                    End If
                Next
                If k1 <> k2 Then
                    num(0, 0) = ""
                End If
                row_ = row_ + r2
            Next
            ' row_ and k1 become upper bounds for ReDim; for "1 2;3 4" both are 1, giving a 2 by 2
            ' array.
            row_ = row_ - 1
            k1 = k1 - 1
            ReDim k(row_, k1)
            row_ = 0
            ' row_ is the top row of the current text row and k1 its next free column; a block of
            ' height r2 and width k2 fills rows row_ to row_ + r2 - 1 from column k1.
            For m1 = 0 To st.Length - 1
                str = st(m1).Split(",")
                k1 = 0
                For r1 = 0 To str.Length - 1
                    l1 = GetMathIndex(str(r1))
                    If l1 = -1 Then
                        If str(r1) = "inf" Then
                            k(row_, k1) = Double.PositiveInfinity
                        ElseIf str(r1) = "-inf" Then
                            k(row_, k1) = Double.NegativeInfinity
                        Else
                            k(row_, k1) = str(r1)
                        End If
                        rowHeight = 1
                        k1 += 1
                    Else
                        '元素位置选择赋值
                        r2 = Math1(l1).m
                        rowHeight = r2
                        Math1(l1).GetK(num)
                        k2 = num.Length \ r2
                        For c1 = 0 To r2 - 1
                            For l2 = 0 To k2 - 1
                                k(row_ + c1, l2 + k1) = num(c1, l2)
                            Next
                        Next
                        k1 = k1 + k2
                    End If
                Next
                ' rowHeight comes from the row's last cell, which the second pass required to
                ' match all others, so row_ moves down by the row's height.
                row_ = row_ + rowHeight
            Next
            ' MathIndex finds or creates the slot and removes any symbol of that name before the
            ' row count is stored and the array goes to 显示矩阵.
            m1 = MathIndex(name_)
            Math1(m1).m = row_
            显示矩阵(k, row_, m1)
        Catch ex As Exception
            DispContant("错误的数据:" + ex.Message)
        End Try
    End Sub

    Private Function GetFilesFromDirectory(ByVal DirectoryPath As String, ByVal Extion As String, ByRef Files() As String) As Integer
        '函数目的：遍历文件夹中指定文件
        '传递参数：DirectoryPath为目标文件夹，Extion为扩展名（不含符号"."，大小写随意，供判断用），Files为存放文件的数组
        '返回值：0为错误，否则为文件数量
        Dim i, j As Int32
        If My.Computer.FileSystem.DirectoryExists(DirectoryPath) = False Then Return 0
        If My.Computer.FileSystem.GetFiles(DirectoryPath).Count = 0 Then Return 0

        ' Files ends up holding only paths ending with Extion, case ignored, sorted by lower-cased
        ' full path in descending order.
        Dim tmp() As String = My.Computer.FileSystem.GetFiles(DirectoryPath).ToArray
        j = tmp.Length - 1
        i = 0
        Extion = Extion.ToLower()

        ' With a single file the sort and trim below are skipped, and Files is set only when it
        ' matches.
        If j = 0 Then

            If tmp(0).ToLower().EndsWith(Extion) = True Then
                ReDim Files(0)
                Files(0) = tmp(0)
                Return Files.Length
            Else
                Return 0
            End If

        End If

        ReDim Files(j)

        ' Entries that do not match become "" in both arrays, so the two stay aligned by index.
        For i = 0 To j
            Files(i) = tmp(i)
            tmp(i) = tmp(i).ToLower()
            If tmp(i).EndsWith(Extion) = False Then
                tmp(i) = ""
                Files(i) = ""
            End If
        Next
        ' An exchange sort runs in descending order on the lower-cased copy and moves Files in
        ' step, with DirectoryPath reused as the swap temporary; "" sorts below every path, so
        ' "b.txt", "c.dat", "a.TXT" with "txt" end as "b.txt", "a.TXT", "".
        For i = 0 To j - 1
            For k As Int32 = i + 1 To j
                If tmp(i) < tmp(k) Then
                    DirectoryPath = tmp(i)
                    tmp(i) = tmp(k)
                    tmp(k) = DirectoryPath

                    DirectoryPath = Files(i)
                    Files(i) = Files(k)
                    Files(k) = DirectoryPath
                End If
            Next
        Next

        '整理
        i = Files.Length

        ' The array is cut after the last non-empty entry; if every entry is empty, no cut happens
        ' and the check below returns 0.
        Do While i > 0
            i -= 1
            If Files(i) <> "" Then
                ReDim Preserve Files(i)
                Exit Do
            End If
        Loop
        If Files(0) = "" Then Return 0
        Return (Files.Length)
    End Function
    Private Function GetSymIndex(ByVal name_ As String) As Int32
        ' SymsMath has two rows, so Length \ 2 is its column count; the search runs from the last
        ' column down to column 1, and column 0 is never compared.
        Dim i As Int32 = SymsMath.Length \ 2
        Do While i > 1
            i -= 1
            If SymsMath(0, i) = name_ Then
                Return i
            End If
        Loop
        Return -1
    End Function
    Public Function GetMathIndex(ByVal name_ As String) As Int32


        ' "ans" maps to matrix slot 0 unless a symbol named "ans" exists; other names are searched
        ' from the end down to index 1.
        If name_ = "ans" Then
            Dim ret_number As Int32 = GetSymIndex(name_)
            If ret_number <> -1 Then
                Return -1
            Else
                Return 0
            End If
        Else
            Dim i As Int32 = Math1.Length
            Do While i > 1
                i -= 1
                If Math1(i).Name = name_ Then
                    Return i
                End If
            Loop
        End If
        Return -1
    End Function
    Public Function SymIndex(ByVal Name_ As String) As Int32
        Dim ret_number As Int32
        If Name_ <> "ans" Then
            ret_number = GetMathIndex(Name_)
        Else
            ret_number = -1
        End If

        ' When the name belongs to no matrix, an existing symbol column is reused or a new one
        ' appended at the old column count, e.g. column 3 when there were 3.
        If ret_number = -1 Then    '替换符号
            '替换:因为不存在同名矩阵
            ret_number = GetSymIndex(Name_)
            If ret_number = -1 Then
                ret_number = SymsMath.Length \ 2
                ReDim Preserve SymsMath(1, ret_number)
                SymsMath(0, ret_number) = Name_
            End If
        Else   '转换为字串
            Dim i As Int32 = Math1.Length - 1
            ' The last matrix is moved into the freed slot so Math1 keeps no gaps, and the slot of
            ' the matrix being converted is reused; the symbol then gets a new column whose text
            ' the caller fills in.
            If ret_number < i Then
                Dim Next_Number(,) As Double
                ReDim Next_Number(0, 0)
                Math1(ret_number).m = Math1(i).m
                Math1(ret_number).Name = Math1(i).Name
                Math1(i).GetK(Next_Number)
                Math1(ret_number).SetK(Next_Number)
            End If


            i -= 1
            ReDim Preserve Math1(i)
            ret_number = SymsMath.Length \ 2
            ReDim Preserve SymsMath(1, ret_number)
            SymsMath(0, ret_number) = Name_
        End If
        Return ret_number
    End Function
    Public Function MathIndex(ByVal Name_ As String) As Int32


        '替换目标的名称是symbol则查找到的矩阵索引是不准确的
        Dim ret_number As Int32 = GetSymIndex(Name_)
        If ret_number = -1 Then
            ret_number = GetMathIndex(Name_)
            If ret_number = -1 Then
                ret_number = Math1.Length
                ReDim Preserve Math1(ret_number)
                Math1(ret_number) = New Matrix
                Math1(ret_number).Name = Name_
            End If
        Else
            Dim i As Int32 = SymsMath.Length \ 2 - 1
            If ret_number < i Then
                SymsMath(0, ret_number) = SymsMath(0, i)
                SymsMath(1, ret_number) = SymsMath(1, i)
            End If
            i -= 1
            ReDim Preserve SymsMath(1, i)
            If Name_ = "ans" Then
                Return 0
            Else
                ret_number = Math1.Length
                ReDim Preserve Math1(ret_number)
                Math1(ret_number) = New Matrix
                Math1(ret_number).Name = Name_
            End If


        End If
        Return ret_number

    End Function
    Public Function PluralIndex(ByRef Name_ As String) As Int32


        ' The search runs from the end; an unknown name gets a new Plural appended, so every path
        ' returns an index inside PluralRunData.
        Dim ret_number As Int32 = PluralRunData.Length

        Do While ret_number > 0
            ret_number -= 1
            If PluralRunData(ret_number).Name = Name_ Then
                Return ret_number
            End If
        Loop
        ret_number = PluralRunData.Length

        '没发现同名的函数,默认情况为添加函数,或者替换
        ReDim Preserve PluralRunData(ret_number)
        PluralRunData(ret_number) = New Plural
        PluralRunData(ret_number).Name = Name_
        Return ret_number
    End Function

    Public Function RegReplace(ByVal texts As String, ByVal RegExpression As String, ByVal ReplaceText As String) As String '参考正则表达式,替换替换文本中符合表达式要求的文本
        ' A MatchEvaluator inserts ReplaceText literally, so '$' in it is never read as a group
        ' reference; the text travels through the shared Ans field, which is restored afterwards.
        Dim rg As New Regex(RegExpression)
        Dim temp As String = Ans  '上个ans
        Ans = ReplaceText
        RegReplace = rg.Replace(texts, AddressOf RegReplase_Call)

        Ans = temp  '还原上个ans
    End Function
    Private Function RegReplase_Call(ByVal temp As Match) As String
        Return Ans
    End Function
    Private Function RunCall(ByVal f As String) As String
        Dim tempstr As String
        Dim rg As New Regex("\d|\.")
        Dim startLocation As Int32 = 1 '开始坐标
        Dim index As Int32 = 0
        ' A " _" continuation is removed when a digit or '.' stands on both sides; with the two
        ' line-break characters it spans four positions, so the character after it is at index +
        ' 4, and "12 _", CR, LF, "34" becomes "1234".
        Do
            index = InStr(startLocation, f, " _")
            If index = 0 Then Return f

            tempstr = Mid(f, index - 1, 1)

            If rg.IsMatch(tempstr) Then
                tempstr = Mid(f, index + 4, 1)
                If rg.IsMatch(tempstr) Then
                    tempstr = Mid(f, 1, index - 1)
                    f = Mid(f, index + 4, f.Length - index - 3)
                    f = tempstr + f
                End If
            End If

            startLocation = index + 3
        Loop
    End Function
    ''' <summary>
    ''' Cuts an expression into pieces of at most 80 characters joined by " _" continuations for
    ''' generated source. Each cut goes before the last * / ^ ( ) or comma in the piece, so no name
    ''' or number is split; without one the rest stays on one line.
    ''' </summary>
    Private Function SplitLongExpression(ByVal f As String) As String
        Dim ret As String = "", cut As Integer
        While f.Length > 80
            ' Mid takes cut characters, so the separator at zero-based cut begins the next piece,
            ' e.g. a last '*' at index 60 gives a 60-character piece.
            cut = Mid(f, 1, 80).LastIndexOfAny("*/^(),".ToCharArray())
            ' A cut at index 0 would leave f unchanged, so the loop stops there.
            If cut < 1 Then Exit While
            ret &= Mid(f, 1, cut) & " _" & vbCrLf
            f = Mid(f, cut + 1)
        End While
        Return ret & f
    End Function
    Public Function RunCode(ByVal code As String) As String
        code = RunCall(code)
        ' These textual rewrites fold doubled signs anywhere in the code, so "3--2" becomes "3+2".
        code = code.Replace("--", "+")
        code = code.Replace("+-", "-")
        code = RegReplace(code, "(?i)\binf\b", "Double.PositiveInfinity")
        ' The code is written to CodePath at most once, because the path is cleared right after.
        If CodePath <> "" Then
            My.Computer.FileSystem.WriteAllText(CodePath, code, False)
            CodePath = ""
        End If
        code += RunCodeFunction

        ' A Module compiles to a root-level type named Test whose members are Shared, which lets
        ' GetType("Test") find it and Main be invoked without an instance.
        Dim str As String = "Imports System.Windows.Forms" + ChrW(13) + ChrW(10) + "Imports Microsoft.VisualBasic.Constants"
        str += ChrW(13) + ChrW(10) + "Imports Microsoft.VisualBasic"
        str += ChrW(13) + ChrW(10) + "Imports System" + ChrW(13) + ChrW(10) + "Imports System.Math" + ChrW(13) + ChrW(10) + "Module Test"
        str += ChrW(13) + ChrW(10) + code + ChrW(13) + ChrW(10) + "End Module"

        Try
            '创建VBCodeProvider实例
            Dim VBProvider As New VBCodeProvider()


            '定义CompilerParameters对象
            Dim cspl As New CompilerParameters()

            '是否包含创建执行体cspl.GenerateExecutable=False
            cspl.GenerateExecutable = False

            '警告是否视为错误
            cspl.TreatWarningsAsErrors = False

            '添加引用程序集
            cspl.ReferencedAssemblies.Add("System.Windows.Forms.dll")

            '编译程序集
            Dim cr As CompilerResults = VBProvider.CompileAssemblyFromSource(cspl, str)


            '检查错误
            If cr.Errors.HasErrors = True Then

                ' Errors with empty text are skipped and the counter advances only for shown ones,
                ' so the numbering has no gaps.
                Dim CE As CompilerError
                Dim tempint As Int32 = 1
                str = ""
                For Each CE In cr.Errors
                    If CE.ErrorText <> "" Then str += ChrW(13) + ChrW(10) + tempint.ToString + "、" + CE.ErrorText : tempint += 1
                Next
                If str <> "" Then
                    str = "Error:" + str + ChrW(13) + ChrW(10)
                    DispContant(str)
                Else
                    DispContant("执行命令出错,请仔细检查你的变量或者函数是否有误!")
                End If
                Return ""
            End If

            str = ""

            '获取程序集中的Test类型
            Dim t As Type = cr.CompiledAssembly.GetType("Test")

            '获取Main方法
            Dim ClassMain As Reflection.MethodInfo = t.GetMethod("Main")

            '执行Main方法
            str = ClassMain.Invoke(Nothing, Nothing)
            ' Invoke passes no arguments, so Main must take none; its result is converted to
            ' String, and a Sub gives Nothing.
            Return str

        Catch ex1 As Exception
            ' Any failure after compiling, including a missing Main, is shown and returns "".
            DispContant("Error:" + ex1.Message)
            Return ""
        End Try
    End Function
    Private Function RunCode_Call(ByVal code As String) As String
        ' Calls to min( or max( are renamed to sk_min or sk_max, and a two-argument Double helper
        ' is appended, unless the code already declares its own; on a tie each helper returns its
        ' second argument.
        Dim rg As New Regex("(?i)\bmin\(")
        If rg.IsMatch(code) Then
            rg = New Regex("(?i)sub +min\(|function min\(")
            If rg.IsMatch(code) = False Then
                code = RegReplace(code, "(?i)\bmin\(", "sk_min(")
                code += ChrW(13) + ChrW(10) + "Private Function sk_min(ByVal a As Double, ByVal b As Double) As Double"
                code += ChrW(13) + ChrW(10) + "If a < b Then"
                code += ChrW(13) + ChrW(10) + "Return a"
                code += ChrW(13) + ChrW(10) + "Else"
                code += ChrW(13) + ChrW(10) + "Return b"
                code += ChrW(13) + ChrW(10) + "End If"
                code += ChrW(13) + ChrW(10) + "End Function"
            End If
        End If
        rg = New Regex("(?i)\bmax\(")
        If rg.IsMatch(code) Then
            rg = New Regex("(?i)sub +max\(|function max\(")
            If rg.IsMatch(code) = False Then
                code = RegReplace(code, "(?i)\bmax\(", "sk_max(")
                code += ChrW(13) + ChrW(10) + "Private Function sk_max(ByVal a As Double, ByVal b As Double) As Double"
                code += ChrW(13) + ChrW(10) + "If a > b Then"
                code += ChrW(13) + ChrW(10) + "Return a"
                code += ChrW(13) + ChrW(10) + "Else"
                code += ChrW(13) + ChrW(10) + "Return b"
                code += ChrW(13) + ChrW(10) + "End If"
                code += ChrW(13) + ChrW(10) + "End Function"
            End If
        End If
        Return code
    End Function
    Private Sub GetPiOrE(ByVal n As String, ByVal Filename As String, ByVal name_ As String)
        Dim tt As String = ApplicationDirectoryName + Filename + ".s"
        Dim ti As Int32
        If My.Computer.FileSystem.FileExists(tt) = False Then DispContant(Filename & "文件数据丢失") : Return
        tt = My.Computer.FileSystem.ReadAllText(tt)
        ' A non-empty n keeps the first n + 2 characters of the file, and n must be at least 1
        ' with n + 2 no longer than the text, so n = 5 keeps 7 characters.
        If n <> "" Then
            Try
                ti = CInt(n)
            Catch ex As Exception
                DispContant("错误的数字变量")
                Exit Sub
            End Try
            If ti + 2 > tt.Length Or ti < 1 Then
                DispContant("超出范围的的数字变量:" + n)
                Exit Sub
            Else
                tt = Mid(tt, 1, ti + 2)
            End If
        End If
        ' SymIndex removes any matrix of that name, so name_ becomes a symbol holding the file
        ' text.
        Dim k As Int32 = SymIndex(name_)
        SymsMath(1, k) = tt
        DispSyms(k)
    End Sub
    Private Function SortCol(ByVal k(,) As Double, ByVal m As Int32, ByVal n1 As Int32, ByVal Is降序 As Boolean, ByRef ret(,) As Double) As Boolean
        Dim ag As Int32 = k.Length \ m
        Dim i, j As Int32
        Dim cuo(m) As Int32

        ' When n1 lies outside 1 to the column count, False is returned and ret is left untouched.
        If n1 < 1 Or n1 > ag Then
            Return False
        End If
        m -= 1
        ag -= 1
        n1 -= 1
        ReDim ret(m, ag)
        '开始排列
        Dim t As Int32, temp As Double
        ' An insertion sort runs over row indices: cuo(0..t) keeps the rows seen so far in
        ' ascending key order, and the strict < keeps equal keys in their original order. Keys 3,
        ' 1, 2 give cuo = 1, 2, 0.
        temp = k(0, n1)
        cuo(0) = 0
        t = 0
        For i = 1 To m
            temp = k(i, n1)
            j = t
            Do While temp < k(cuo(j), n1)
                cuo(j + 1) = cuo(j)
                j -= 1
                If j < 0 Then Exit Do
            Loop
            cuo(j + 1) = i
            t += 1
        Next
        ' When Is降序 is True, rows are copied in the ascending order found above; otherwise ret is
        ' filled from the bottom up.
        If Is降序 Then
            For i = 0 To m
                For t = 0 To ag
                    ret(i, t) = k(cuo(i), t)
                Next
            Next
        Else
            For i = 0 To m
                For t = 0 To ag
                    ret(m - i, t) = k(cuo(i), t)
                Next
            Next
        End If
        Return True
    End Function
    Private Function SortRow(ByVal k(,) As Double, ByVal m As Int32, ByVal n1 As Int32, ByVal Is降序 As Boolean, ByRef ret(,) As Double) As Boolean
        Dim ag As Int32 = k.Length \ m
        Dim i, j As Int32

        ' Columns are ordered by the values in the 1-based row n1, which must lie between 1 and m,
        ' using the same insertion sort as SortCol, and whole columns are copied into ret.
        If n1 < 1 Or n1 > m Then
            Return False
        End If
        m -= 1
        ag -= 1
        n1 -= 1
        '开始排列
        Dim cuo(ag) As Int32, t As Int32, temp As Double
        ReDim ret(m, ag)
        temp = k(n1, 0)
        cuo(0) = 0
        t = 0
        For i = 1 To ag
            temp = k(n1, i)
            j = t
            Do While temp < k(n1, cuo(j))
                cuo(j + 1) = cuo(j)
                j -= 1
                If j < 0 Then Exit Do
            Loop
            cuo(j + 1) = i
            t += 1
        Next
        If Is降序 Then
            For i = 0 To m
                For j = 0 To ag
                    ret(i, j) = k(i, cuo(j))
                Next
            Next
        Else
            For i = 0 To m
                For j = 0 To ag
                    ret(i, ag - j) = k(i, cuo(j))
                Next
            Next
        End If
        Return True
    End Function
End Class
