' Runs script commands for the form on its shared tables: Math1 holds matrices (row count m plus a
' 2-D array K1), SymsMath holds symbols (row 0 names, row 1 values), and PluralRunData holds
' complex split results. Each command takes text arguments and resolves names to table slots
' through GetMathIndex or GetSymIndex. It checks the arguments, reports problems through
' DispContant instead of throwing, and calls Run_Function helpers where the work is numeric.
' Results are written to the slot returned by MathIndex or SymIndex for the target name and then
' displayed. File dialogs open only when IsDispConstant is set.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Runtime.InteropServices

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 将矩阵数组,符号数组和拆复数得到的中间切分数组保存到Excel文件中
    ''' </summary>
    ''' <param name="MathIndex">矩阵索引</param>
    ''' <param name="SymIndex">符号索引</param>
    ''' <param name="PluralIndex">拆复数中间结构数组的索引</param>
    Public Function SaveAsExcelFile(ByVal SaveFileName As String, ByRef MathIndex() As Integer, ByRef SymIndex() As Integer, _
                                    ByRef PluralIndex() As Integer) As Boolean

        ' These are declared outside the Try so the Catch block can still close the workbook and
        ' quit Excel after a partial failure.
        Dim xlApp As Object = Nothing
        Dim xlBook As Object = Nothing
        Try
            ' Excel is driven by late-bound COM, so it must be installed, and every member call on
            ' these Objects is resolved only at run time.
            xlApp = CreateObject("Excel.Application")
            xlBook = xlApp.Workbooks.Add()
            Dim xlSheet As Object
            xlSheet = xlBook.Sheets(1)
            Dim I As Integer, II As Integer, K As Integer
            ' RowN is actually the next free sheet column, since Cells takes (row, column). All
            ' three sections are laid out left to right in that column order.
            Dim RowN As Integer = 1, ColumnS As Integer, RowS As Integer
            Dim M As Matrix
            Dim RowT As Integer, ColumnT As Integer
            Dim RowT1 As Integer, ColumnT1 As Integer
            If MathIndex IsNot Nothing Then
                For KK = 0 To MathIndex.Length - 1
                    I = MathIndex(KK)
                    M = Math1(I)
                    RowT = M.m
                    ' The column count is the total element count divided by the row count; for
                    ' example, 6 elements with m = 2 give 3 columns.
                    ColumnT = M.K1.Length \ RowT

                    ' These become inclusive upper bounds for the For loops below.
                    RowT -= 1 : ColumnT -= 1
                    xlSheet.Cells(1, RowN) = M.Name
                    For J = 0 To ColumnT
                        For II = 0 To RowT
                            ' Each matrix column becomes a sheet column, with data starting in row
                            ' 2 under the name. A 2x3 matrix placed at column 1 fills columns 1-3
                            ' and rows 2-3, and the blank separator then moves RowN to 5.
                            xlSheet.Cells(II + 2, RowN) = M.K1(II, J)
                        Next
                        RowN += 1
                    Next
                    ' This leaves one empty column between consecutive matrices.
                    RowN += 1
                Next
            End If

            If SymIndex IsNot Nothing Then
                ' Symbols use three columns: the name in ColumnS, "=" in the reused RowT, and the
                ' value in RowN. They start at row 1 with no header row.
                ColumnS = RowN
                RowT = RowN + 1
                RowN += 2

                For J = 0 To SymIndex.Length - 1
                    K = SymIndex(J)
                    I = J + 1
                    xlSheet.Cells(I, ColumnS) = SymsMath(0, K)
                    xlSheet.Cells(I, RowT) = "="
                    xlSheet.Cells(I, RowN) = SymsMath(1, K)
                Next

                ' This skips the value column and leaves one blank column before the complex
                ' section.
                RowN += 2
            End If
            If PluralIndex IsNot Nothing Then
                ColumnS = RowN
                RowT = RowN + 1
                RowN += 2
                ' Only the real and imaginary columns get a header in row 1. Data rows for this
                ' section start at row 2.
                xlSheet.Cells(1, RowT) = "实部"
                xlSheet.Cells(1, RowN) = "虚部"
                For J = 0 To PluralIndex.Length - 1
                    K = PluralIndex(J)
                    I = J + 2
                    xlSheet.Cells(I, ColumnS) = PluralRunData(K).Name
                    xlSheet.Cells(I, RowT) = PluralRunData(K).Real
                    xlSheet.Cells(I, RowN) = PluralRunData(K).Imag
                Next
            End If
            xlBook.SaveAs(SaveFileName)

            xlApp.Workbooks.Close()
            xlApp.Quit()
            xlApp = Nothing
            Return True
        Catch ex As Exception
            ' On any error the message is shown, the workbook is closed without saving, and Excel
            ' is quit. Errors raised during this cleanup are swallowed so the caller still
            ' receives False.
            DispContant("Excel操作出错:" & ex.Message & vbCrLf)
            Try
                If xlBook IsNot Nothing Then xlBook.Close(False)
                If xlApp IsNot Nothing Then xlApp.Quit()
            Catch
            End Try
            xlApp = Nothing
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Builds a one-row matrix named name_ by sampling the elements of matrix p. Sampling starts at
    ''' the 1-based position start1, advances by interal, and takes at most loopn values; all
    ''' arguments arrive as script text.
    ''' </summary>
    Private Sub GetDataByIndex(ByVal p As String, ByVal start1 As String, ByVal interal As String, ByVal loopn As String, ByVal name_ As String)
        Dim I As Integer
        Dim M As Matrix = Nothing
        I = Me.GetMathIndex(p)
        If I = -1 Then
            DispContant("无法识别的矩阵变量:" & p)
            Exit Sub
        Else
            M = Math1(I)
        End If

        Dim Start, n1, Inter As Integer
        Try
            Start = CInt(start1)
            Inter = CInt(interal)
            n1 = CInt(loopn)

        Catch ex As Exception
            DispContant("参数有误:" & ex.Message)
            Exit Sub
        End Try
        ' Start is checked against the total element count of K1, meaning rows times columns.
        If Start < 1 Or Start > M.K1.Length Then
            DispContant("第二个参数[开始索引]有误:" & start1)
            Exit Sub
        End If
        If Inter <= 0 Then Inter = 1
        ' This counts the positions reachable from Start. For example, 10 elements with Start 3
        ' and step 2 give (10-3)\2+1 = 4 samples, at positions 3, 5, 7 and 9.
        Dim TotalLoop As Integer = (M.K1.Length - Start) \ Inter + 1
        ' A zero, negative or oversized count means take every reachable element.
        If n1 <= 0 Then
            n1 = TotalLoop
        ElseIf n1 > TotalLoop Then
            n1 = TotalLoop
        End If
        ' The position becomes 0-based here for Run_Function.GetDataByIndex.
        Start -= 1

        Dim D1(,) As Double = Run_Function.GetDataByIndex(M, Start, n1, Inter)
        I = Me.MathIndex(name_)
        M = Math1(I)
        ' The target is set to one row so that the display reads D1 as a single row.
        M.m = 1 : M.K1 = D1
        Me.显示矩阵(D1, 1, I)

    End Sub

    ''' <summary>
    ''' Replaces the value of symbol Name_ with the full text of a file. FilePath may instead name a
    ''' symbol whose value holds the path.
    ''' </summary>
    Private Sub SymFromFile(ByVal FilePath As String, ByRef Name_ As String)
        Dim v As Integer = Me.GetSymIndex(FilePath)
        If v > 0 Then
            FilePath = Me.SymsMath(1, v)
        End If
        Dim Str1 As String

        ' When the file is missing, the user is asked to pick one only if IsDispConstant is set;
        ' otherwise the command ends silently.
        If My.Computer.FileSystem.FileExists(FilePath) = False Then
            If IsDispConstant = False Then Exit Sub
            Dim OFD As New OpenFileDialog
            OFD.Filter = "*.txt|*.txt|*.*|*.*"
            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                FilePath = OFD.FileName
            Else
                Exit Sub
            End If
        End If

        Try
            ' The file is read with Encoding.Default, the system's default code page.
            Str1 = My.Computer.FileSystem.ReadAllText(FilePath, System.Text.Encoding.Default)
        Catch ex As Exception
            DispContant("数据文件导入出错:" & ex.Message)
            Exit Sub
        End Try
        v = Me.SymIndex(Name_)
        SymsMath(1, v) = Str1
        Me.DispSyms(v)

    End Sub


    ''' <summary>
    ''' var lists matrix names in X, Y, Z triples. Each triple becomes one plot entry in FormPlot3D,
    ''' and every entry uses the same DrawType.
    ''' </summary>
    Private Sub Plot3D(ByVal var() As String, ByVal DrawType As Integer)
        Dim IndexMath(0) As Integer
        Dim I1, J As Integer, MI As Integer
        J = var.Length
        ' For example, six names give two plots, while seven names are rejected.
        If (J Mod 3) <> 0 Then
            DispContant("此函数接收的参数个数必须是3的整数倍")
            Exit Sub
        End If
        J -= 1
        ReDim IndexMath(J)
        For I = 0 To J
            MI = GetMathIndex(var(I))
            If MI = -1 Then
                DispContant("第" & (I + 1).ToString & "个参数非矩阵变量")
                Exit Sub
            End If
            IndexMath(I) = MI
        Next
        ' MI tracks the first index of the current triple. Every member must match that first
        ' member in row count and element count, but separate triples may differ from one another.
        MI = 0

        For I = 0 To J
            If Math1(IndexMath(I)).m <> Math1(IndexMath(MI)).m Or _
               Math1(IndexMath(I)).K1.Length <> Math1(IndexMath(MI)).K1.Length Then
                DispContant("第" & (MI + 1).ToString & "参数与第" & (I + 1).ToString & "个参数的矩阵维数不一致")
                Exit Sub
            End If
            ' After the third member, at I = 2, MI jumps to 3, so the next triple is compared
            ' against its own first matrix.
            If (I + 1) Mod 3 = 0 Then MI = I + 1
        Next

        ' MI is reused here as the last plot index.
        MI = (var.Length \ 3) - 1
        Dim FP3 As New FormPlot3D
        ReDim FP3.DrawType(MI)
        ReDim FP3.Matrix_X(MI)
        ReDim FP3.Matrix_Y(MI)
        ReDim FP3.Matrix_Z(MI)
        J = 0
        For I = 0 To MI
            FP3.Matrix_X(I) = Math1(IndexMath(J))
            J += 1
            FP3.Matrix_Y(I) = Math1(IndexMath(J))
            J += 1
            FP3.Matrix_Z(I) = Math1(IndexMath(J))
            J += 1
            FP3.DrawType(I) = DrawType
            ' For a nonzero DrawType, the X matrix needs more than one row and more than one
            ' column; K1.Length = m means a single column. Failing this exits before Show, so
            ' nothing is plotted.
            If DrawType <> 0 AndAlso (FP3.Matrix_X(I).m = 1 Or FP3.Matrix_X(I).K1.Length = FP3.Matrix_X(I).m) Then
                DispContant("第" & (3 * I + 1).ToString & "矩阵的列数或行数必须大于1")
                Exit Sub
            End If
        Next
        FP3.Show()

    End Sub

    ''' <param name="RegFilePath">存储正则表达式的文件</param>
    Private Sub RegularExpressionReplace(ByVal RegFilePath As String)

        ' The argument may be a symbol whose value holds the rule file's path.
        Dim Index As Integer = GetSymIndex(RegFilePath)
        If Index <> -1 Then
            RegFilePath = Me.SymsMath(1, Index)
        End If
        If My.Computer.FileSystem.FileExists(RegFilePath) = False Then
            If IsDispConstant = False Then Exit Sub
            Dim OFD As New OpenFileDialog
            OFD.Filter = "*.txt|*.txt|*.*|*.*"
            OFD.Title = "选择正则表达式文件"
            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                RegFilePath = OFD.FileName
            Else
                Exit Sub
            End If
        End If
        Dim Ary As String(), FilePath As String, Str1 As String
        Dim M As Match

        Try
            ' RegFilePath is reused to hold the rule text. Each "reg:" marker becomes "&", which
            ' splits the text into blocks, and each "replace =" at a line start becomes "@=" on a
            ' new line.
            RegFilePath = My.Computer.FileSystem.ReadAllText(RegFilePath, System.Text.Encoding.Default)
            RegFilePath = RegReplace(RegFilePath, "^ +", "")
            RegFilePath = RegReplace(RegFilePath, "\n{2,}", vbCrLf)
            RegFilePath = RegReplace(RegFilePath, "(?i) *reg *:", "&")
            RegFilePath = RegReplace(RegFilePath, "(?i)\n *replace *=", vbCrLf & "@=")
            ReDim Ary(1)
            Dim Re1 As New Regex("(?i)(?<=Source *File *=).+")
            Dim Re2 As New Regex("(?i)(?<=New *File *=).+")
            Dim Re3 As New Regex("(?i)(?<=key *word *=).+\n@=.*")
            Dim Str2 As String, Str3 As String

            ' Each block reads its Source File, applies its keyword/replace pairs in order, and
            ' writes the result to its New File.
            For Each Str4 As String In RegFilePath.Split("&")
                Str3 = Re1.Match(Str4).Value
                ' The lookbehind match runs to the end of the line, so a trailing CR from a CRLF
                ' line ending is trimmed here.
                If Str3.EndsWith(vbCr) Then Str3 = Microsoft.VisualBasic.Mid(Str3, 1, Str3.Length - 1)
                If My.Computer.FileSystem.FileExists(Str3) = False Then Continue For
                FilePath = Re2.Match(Str4).Value
                If FilePath.EndsWith(vbCr) Then FilePath = Microsoft.VisualBasic.Mid(FilePath, 1, FilePath.Length - 1)


                ' New File must contain a backslash that is not its last character, and the folder
                ' up to it must exist. For example, "C:\out\a.txt" gives Index 7 and folder
                ' "C:\out\"; otherwise the block is skipped.
                Index = InStrRev(FilePath, "\")
                If Index <= 0 Or Index >= FilePath.Length Then Continue For

                Dim FilePath1 As String = Microsoft.VisualBasic.Mid(FilePath, 1, Index) '真正的文件所在路径

                If My.Computer.FileSystem.DirectoryExists(FilePath1) = False Then Continue For
                Str3 = My.Computer.FileSystem.ReadAllText(Str3, System.Text.Encoding.Default)

                For Each M In Re3.Matches(Str4)
                    Str2 = M.Value

                    ' In a CRLF file the match looks like "pat\r\r\n@=rep\r". Splitting it on CR
                    ' gives the pattern in Ary(0) and "\n@=rep" in Ary(2).
                    Ary = Str2.Split(vbCr)
                    If Ary(0) = "" Then Continue For
                    ' A length of 3 means only "\n@=" is present, so the replacement is empty.
                    ' Otherwise Mid from position 4 strips that three-character prefix.
                    If Ary(2).Length = 3 Then
                        Ary(2) = ""
                    Else
                        Ary(2) = Microsoft.VisualBasic.Mid(Ary(2), 4, Ary(2).Length - 3)
                    End If

                    Dim renew As New Regex(Ary(0))
                    Str3 = renew.Replace(Str3, Ary(2))
                Next
                ' The third argument True appends the result to any existing file instead of
                ' overwriting it.
                My.Computer.FileSystem.WriteAllText(FilePath, Str3, True)
            Next
            DispContant("替换完毕")
        Catch ex As Exception
            ' An exception stops all remaining blocks, but files written by earlier blocks stay
            ' written.
            DispContant("出错:" & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Appends a line of the form name = "value" to the main output box. In highlight mode the line
    ''' is built in a helper box so the quoted value can be coloured, and then it is copied over as
    ''' RTF.
    ''' </summary>
    Private Sub DispSyms(ByRef i As Integer)
        If IsDispConstant Then
            If IsHighlightF Then
                Me.RichTextBox_HighlightFunction.Clear()
                Me.RichTextBox_HighlightFunction.SelectionColor = Me.RichTextBox_math1.ForeColor
                Me.RichTextBox_HighlightFunction.AppendText(vbCrLf & Me.SymsMath(0, i) & " = """)
                ' L is the position of the opening quote, so the colouring covers both quotes and
                ' the value between them.
                Dim L As Integer = Me.RichTextBox_HighlightFunction.TextLength - 1
                Me.RichTextBox_HighlightFunction.AppendText(Me.SymsMath(1, i) & """")

                Me.RichTextBox_HighlightFunction.SelectionStart = L

                Me.RichTextBox_HighlightFunction.SelectionLength = Me.RichTextBox_HighlightFunction.TextLength - L
                Me.RichTextBox_HighlightFunction.SelectionColor = Me.HighlightC

                Me.RichTextBox_HighlightFunction.SelectionStart = 0
                Me.RichTextBox_HighlightFunction.SelectionLength = Me.RichTextBox_HighlightFunction.TextLength

                Me.IsHighlightF = False
                ' An empty selection at the end of the text makes the SelectedRtf assignment
                ' append the helper box's content.
                Me.RichTextBox_math1.SelectionStart = Me.RichTextBox_math1.TextLength
                Me.RichTextBox_math1.SelectedRtf = Me.RichTextBox_HighlightFunction.SelectedRtf
                Me.IsHighlightF = True
            Else
                Me.RichTextBox_math1.AppendText(vbCrLf & Me.SymsMath(0, i) & " = """ & Me.SymsMath(1, i) & """")
            End If
        End If

    End Sub


    ''' <summary>
    ''' Fits the parameters named in x to function f using data matrix data, with one column per
    ''' name in xdataname. The start values, step values, tolerance, factor and iteration limit are
    ''' passed to Run_Function.nlinFitLM, and the comma-separated result is stored as a one-row
    ''' matrix named name_.
    ''' </summary>
    Private Sub nlinFitLM(ByVal f As String, _
                      ByVal xdataname As String, ByVal data As String, _
                      ByVal x As String, ByVal x0 As String, _
                      ByVal d0 As String, _
                      ByVal loop0 As String, _
                      ByVal error0 As String, _
                      ByVal v0 As String, _
                      ByVal name_ As String)
        Dim Index As Integer = GetSymIndex(f)
        If Index <> -1 Then
            f = Me.SymsMath(1, Index)
        End If
        Index = Me.GetSymIndex(x)
        If Index <> -1 Then
            x = Me.SymsMath(1, Index)
        End If
        ' Spaces are removed so that splitting on commas yields clean names.
        x = x.Replace(" ", "")

        Index = GetSymIndex(xdataname)
        If Index <> -1 Then
            xdataname = Me.SymsMath(1, Index)
        End If
        xdataname = xdataname.Replace(" ", "")
        Dim IIndex As Integer = Me.GetMathIndex(data)
        If IIndex = -1 Then
            DispContant("第3个参数必须是矩阵变量")
            Exit Sub
        End If

        Dim xdata() As String = xdataname.Split(",")

        ' The data must have one column per variable name; for example, "x,y" requires a
        ' two-column matrix.
        If xdata.Length <> Math1(IIndex).K1.Length \ Math1(IIndex).m Then
            DispContant("第2个参数变量名称个数与第3个矩阵参数的列数不一致")
            Exit Sub
        End If
        Dim ys() As String = x.Split(",")
        Dim LLoop As Integer = ys.Length - 1
        Dim Start(LLoop) As Double, [IS](LLoop) As Double
        Dim II As Integer

        Dim RR As New Random(Environment.TickCount)
        ' A start-value matrix must hold exactly one element per parameter. Its elements are read
        ' row by row, so a 2x2 matrix supplies K1(0,0), K1(0,1), K1(1,0) and K1(1,1) in that
        ' order.
        Index = GetMathIndex(x0)
        If Index <> -1 Then
            If Math1(Index).K1.Length <> ys.Length Then
                DispContant("第4个参数变量个数与第5个参数矩阵大小不一致")
                Exit Sub
            End If
            II = 0
            LLoop = Math1(Index).m - 1
            Dim JJ As Integer = Math1(Index).K1.Length \ Math1(Index).m - 1
            For I As Integer = 0 To LLoop
                For J1 As Integer = 0 To JJ
                    Start(II) = Math1(Index).K1(I, J1)
                    II += 1
                Next
            Next
        ElseIf x0 = "" Then
' An empty x0, or a non-numeric one via GoTo, gives random starts between -10 and 9.99 in steps of
' 0.01, because Next(-1000, 1000) returns -1000 to 999.
NoStart:
            For I As Integer = 0 To ys.Length - 1
                Start(I) = RR.Next(-1000, 1000) * 0.01
            Next
        Else
            Dim n1 As Double
            Try
                n1 = CDbl(x0)
                For I As Integer = 0 To ys.Length - 1
                    Start(I) = n1
                Next
            Catch ex As Exception
                GoTo NoStart
            End Try
        End If

        Index = GetMathIndex(d0)
        If Index <> -1 Then
            If Math1(Index).K1.Length <> ys.Length Then
                DispContant("第4个参数变量个数与第6个参数矩阵大小不一致")
                Exit Sub
            End If
            II = 0
            LLoop = Math1(Index).m - 1
            Dim JJ As Integer = Math1(Index).K1.Length \ Math1(Index).m - 1
            For I As Integer = 0 To LLoop
                For J1 As Integer = 0 To JJ
                    [IS](II) = Math1(Index).K1(I, J1)
                    II += 1
                Next
            Next
        ElseIf d0 = "" Then
            For I As Integer = 0 To ys.Length - 1
                ' Random steps fall between 0.001 and 0.999.
                [IS](I) = RR.Next(1, 1000) * 0.001
            Next
        Else
            Dim n1 As Double
            Try
                n1 = CDbl(d0)
                For I As Integer = 0 To ys.Length - 1
                    [IS](I) = n1
                Next
            Catch ex As Exception
            End Try

        End If
        Dim error1 As Double
        Try
            ' The tolerance is taken as an absolute value and falls back to 1e-12 when the text is
            ' not numeric.
            error1 = Math.Abs(CDbl(error0))
        Catch ex As Exception
            error1 = 1.0E-12
        End Try


        Dim Loop1 As Double
        Try
            Loop1 = Math.Abs(CDbl(v0))
            ' The factor must exceed 1; otherwise 2.5 is used.
            If Loop1 <= 1 Then Loop1 = 2.5
        Catch ex As Exception
            Loop1 = 2.5
        End Try

        Dim Loop_MAX As Integer
        Try
            Loop_MAX = CInt(loop0)
            ' At least 2 iterations are run, and 3000 are used when the text cannot be parsed.
            If Loop_MAX < 2 Then Loop_MAX = 2
        Catch ex As Exception
            Loop_MAX = 3000
        End Try

        f = Run_Function.nlinFitLM(f, xdata, Math1(IIndex).K1, ys, Start, [IS], error1, Loop_MAX, Loop1)

        ' An empty string from Run_Function.nlinFitLM signals that the fit failed.
        If f = "" Then
            DispContant("执行失败")
            Exit Sub
        End If
        Dim FF(,) As Double
        ' ys is reused here to parse the fitted values into row 0 of FF.
        ys = f.Split(",")
        LLoop = ys.Length - 1
        ReDim FF(0, LLoop)
        For I As Integer = 0 To LLoop
            FF(0, I) = CDbl(ys(I))
        Next
        Index = MathIndex(name_)
        Math1(Index).m = 1
        Math1(Index).K1 = FF
        Me.显示矩阵(FF, 1, Index)


    End Sub

End Class
