' Holds several command handlers of the calculator form, plus the history, link and colour
' handlers of its menus and text boxes. Most commands first swap any argument that names a stored
' symbol for that symbol's text (GetSymIndex, then SymsMath(1, ix)). They then do their work and
' write the result either to a matrix slot found by MathIndex, shown through 显示矩阵, or to a symbol
' slot found by SymIndex, shown through DispSyms. Bad input is reported through DispContant, and
' the command returns before anything is stored.
Imports System.Text.RegularExpressions
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.IO

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Solves an implicit function using the named matrix variables as data. Each matrix is
    ''' flattened into one row of K1_, the solver is called, and the result is stored under name_.
    ''' </summary>
    Private Sub SolveImplicitFunction(ByVal f As String, ByVal x As String, ByVal up_ As String, down_ As String, ByVal n_sp As String, ByVal Loopn_ As String, error_ As String, ByVal data_() As String, name_ As String)
        Dim K1_ As Double(,), ierror As Double
        Dim ix As Integer = GetSymIndex(f)
        If ix > -1 Then f = SymsMath(1, ix)

        Dim i, j, c, num, col, loopn, nsp As Integer, Upper, Down As Double
        ' If any numeric argument fails to convert, the exception text is shown and nothing else
        ' runs.
        Try
            loopn = CInt(Loopn_)
            ierror = CDbl(error_)

            Upper = CDbl(up_)
            Down = CDbl(down_)

            nsp = CInt(n_sp)
        Catch ex As Exception
            DispContant(ex.Message)
            Exit Sub
        End Try


        ' A 1x1 placeholder is passed to the solver when data_ is Nothing.
        ReDim K1_(0, 0)

        If data_ IsNot Nothing Then

            ' Resolves every name to a matrix index, working backwards. The first unknown name
            ' aborts the command.
            ix = data_.Length - 1
            Dim data__(ix) As Integer
            While ix >= 0
                i = GetMathIndex(data_(ix))
                If i = -1 Then
                    DispContant("无法识别的矩阵变量:" & data_(ix))
                    Exit Sub
                End If
                data__(ix) = i
                ix -= 1
            End While

            ' The first matrix sets the reference m and K1 length that every other matrix must
            ' match.
            i = data__(0)
            col = Math1(i).m
            c = Math1(i).K1.Length

            ix = data__.Length
            ' The loop stops once ix reaches 1, so index 0 is never compared with itself.
            While ix > 1
                ix -= 1
                i = data__(ix)
                If (Math1(i).m <> col) Or (Math1(i).K1.Length <> c) Then
                    DispContant("矩阵 " & data_(0) & " 与 " & data_(ix) & " 维数不一致")
                    Exit Sub
                End If
            End While

            ' After this step, c is the last column index and col is the last row index: one row
            ' per matrix, K1.Length values per row.
            c -= 1
            col = data__.Length - 1

            ReDim K1_(col, c)
            For i = 0 To col
                j = data__(i)
                c = 0
                ' Copies each matrix row by row into a single row. For example, with m=2 and
                ' K1.Length=6 there are 3 values per row, so K1(0,0..2) goes to columns 0..2 and
                ' K1(1,0..2) goes to columns 3..5.
                For ix = 0 To (Math1(j).m - 1)
                    For num = 0 To (Math1(j).K1.Length \ Math1(j).m - 1)
                        K1_(i, c) = Math1(j).K1(ix, num)
                        c += 1
                    Next
                Next
            Next
        Else
            ' Set to -1 so that the +3 below gives 2 when there is no data.
            col = -1
        End If

        ' A Nothing result is the only case treated as failure.
        K1_ = Run_Function.SolveImplicitFunction(f, x, data_, K1_, ierror, loopn, Upper, Down, nsp)
        If K1_ Is Nothing Then
            DispContant("求解失败")
        Else
            c = MathIndex(name_)
            ' The stored m is the number of data matrices plus 2. Two matrices give col=1 and then
            ' 4; no matrices give -1 and then 2.
            col += 3
            Math1(c).m = CShort(col)
            Math1(c).SetK(K1_)
            显示矩阵(K1_, col, c)
        End If
    End Sub

    ''' <summary>
    ''' Recolours only the line holding the caret in obj, and only for texts under 40000 characters.
    ''' The work is done on a hidden copy of the RTF, which is then copied back. IsHighlightF is
    ''' cleared while the work runs, so a nested call skips the colouring. PopUpSk runs in every
    ''' case.
    ''' </summary>
    Private Sub HighlightFunction(ByRef obj As RichTextBox)
        If (IsHighlightF = True) And (obj.TextLength < 40000) Then
            IsHighlightF = False

            '保存光标的当前行和列
            RichTextBox_HighlightFunction.Rtf = obj.Rtf
            Dim Tmp_CurrLine As Integer = RichTextBox_HighlightFunction.GetLineFromCharIndex(obj.SelectionStart)
            Dim TotalLines As Integer = RichTextBox_HighlightFunction.Lines.Count
            If Tmp_CurrLine >= 0 And Tmp_CurrLine < TotalLines Then
                Dim SelectionStartTemp As Integer
                SelectionStartTemp = obj.SelectionStart

                Dim StartPositionNext As Integer = RichTextBox_HighlightFunction.GetFirstCharIndexFromLine(Tmp_CurrLine)

                Dim CurLineText As String = RichTextBox_HighlightFunction.Lines(Tmp_CurrLine)
                ' Three alternatives: "//" to the end of the line, a closed or unclosed quoted run
                ' without ';' or '"', or a case-insensitive identifier directly followed by "(".
                ' Matches do not overlap, so text after a "//" is never coloured as a function.
                Dim myReg As New Regex("//.*|""[^;""]*""|""[^;""]*|(?i)\b[a-z][a-z\d]*(?=\()")

                ' The whole line is reset to the base colour first, so colours left by earlier
                ' edits are cleared.
                RichTextBox_HighlightFunction.SelectionStart = StartPositionNext
                RichTextBox_HighlightFunction.SelectionLength = CurLineText.Length()
                RichTextBox_HighlightFunction.SelectionColor = RichTextBox_math1.ForeColor
                For Each Match1 As Match In myReg.Matches(CurLineText)
                    ' Match indexes are relative to the line, so the line's first character index
                    ' is added.
                    RichTextBox_HighlightFunction.SelectionStart = Match1.Index + StartPositionNext
                    RichTextBox_HighlightFunction.SelectionLength = Match1.Length()
                    If Match1.Value.StartsWith("""") Then
                        RichTextBox_HighlightFunction.SelectionColor = HighlightC
                    ElseIf Match1.Value.StartsWith("//") Then
                        RichTextBox_HighlightFunction.SelectionColor = HighlightN
                    Else
                        RichTextBox_HighlightFunction.SelectionColor = HighlightF
                    End If
                Next

                ' Replacing the Rtf moves the caret, which is why the selection start was saved
                ' beforehand and is restored here.
                obj.Rtf = RichTextBox_HighlightFunction.Rtf
                ListBox1.Focus()
                obj.SelectionStart = SelectionStartTemp
                obj.SelectionLength = 0
                obj.Focus()

            End If
            IsHighlightF = True
        End If
        PopUpSk(obj)
    End Sub

    ''' <summary>
    ''' Loads the history file into the active input box. When Button_Matrix is enabled,
    ''' HistoryPlural goes into RichTextBox_express; otherwise History goes into RichTextBox_math1.
    ''' An empty History path stops the command with a prompt.
    ''' </summary>
    Private Sub 查看ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 查看ToolStripMenuItem.Click, 打开ToolStripMenuItem.Click
        If History = "" Then
            MessageBox.Show("因为之前没有设置记录命令,因此无法查看。请先右键勾选【选项设置/其它设置/记录命令】")
            Exit Sub
        End If
        If My.Computer.FileSystem.FileExists(If(Button_Matrix.Enabled, HistoryPlural, History)) Then
            Dim strea As String
            Dim rebox As RichTextBox
            If Button_Matrix.Enabled Then
                rebox = RichTextBox_express
                strea = My.Computer.FileSystem.ReadAllText(HistoryPlural)
            Else
                rebox = RichTextBox_math1
                strea = My.Computer.FileSystem.ReadAllText(History)
            End If
            ' PopIsTrue is True only while the box is being filled.
            PopIsTrue = True

            If (IsHighlightF) And (strea.Length <= 10000) Then
                Me.RichTextBox_HighlightFunction.Text = strea
                HighlitRichTextBox(Me.RichTextBox_HighlightFunction, rebox, 0, RichTextBox_HighlightFunction.Lines.Count - 1)
            Else
                rebox.Text = strea
            End If
            ' Ends with a newline so the next entry starts on a fresh line.
            rebox.AppendText(vbCrLf)

            PopIsTrue = False
        End If
    End Sub

    ''' <summary>
    ''' A session mark for the history files: a newline, "//" and the time as year/month/day
    ''' hour:minute:second with no zero padding, all from one reading of the clock.
    ''' </summary>
    Public Function HistoryMark() As String
        Dim t As DateTime = Now
        Return vbCrLf & "//" & t.Year.ToString & "/" & t.Month.ToString & "/" & t.Day.ToString & " " & t.Hour.ToString & ":" & t.Minute.ToString & ":" & t.Second.ToString
    End Function

    ''' <summary>
    ''' Truncates the history to a single session mark. It only acts on an existing file, so no file
    ''' is ever created here.
    ''' </summary>
    Private Sub 清空ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 清空ToolStripMenuItem.Click
        If My.Computer.FileSystem.FileExists(History) Then
            Dim s As String = HistoryMark()
            My.Computer.FileSystem.WriteAllText(History, s, False)
        End If
    End Sub
    ''' <summary>
    ''' Same as above, for HistoryPlural.
    ''' </summary>
    Private Sub 清空ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 清空ToolStripMenuItem1.Click
        If My.Computer.FileSystem.FileExists(HistoryPlural) Then
            Dim s As String = HistoryMark()
            My.Computer.FileSystem.WriteAllText(HistoryPlural, s, False)
        End If
    End Sub



    Private Sub 选项ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 选项ToolStripMenuItem.Click, 选项ToolStripMenuItem1.Click
        FormSet.Show()
    End Sub

    ''' <summary>
    ''' Runs code read from a file and stores the returned text under name_. If f names a symbol,
    ''' that symbol's text is used as the path. An empty f opens a file dialog, and the chosen file
    ''' skips the existence check. An empty result stores nothing.
    ''' </summary>
    Private Sub RunVBNETCode(ByVal f As String, name_ As String)
        Dim ix As Integer = GetSymIndex(f)
        If ix > -1 Then
            f = SymsMath(1, ix)
        ElseIf f = "" Then
            Dim ofd As New OpenFileDialog
            ofd.Filter = "*.txt|*.txt|*.vb|*.vb|*.*|*.*"
            If ofd.ShowDialog() = DialogResult.OK Then
                f = ofd.FileName
                GoTo RunFile
            Else
                Exit Sub
            End If
        End If

        If Not My.Computer.FileSystem.FileExists(f) Then
            DispContant("参数有误!请确认文件存在")
            Exit Sub
        End If
RunFile:
        ' The file is read with Encoding.Default, the system code page.
        f = RunCode(My.Computer.FileSystem.ReadAllText(f, System.Text.Encoding.Default))
        If f = "" Then Exit Sub
        ix = SymIndex(name_)
        SymsMath(1, ix) = f
        DispSyms(ix)
    End Sub

    ''' <summary>
    ''' Sends focus to whichever input box is active, using the same Button_Matrix.Enabled rule as
    ''' the history viewer.
    ''' </summary>
    Private Sub RichTextBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox3.Enter
        If Button_Matrix.Enabled Then
            RichTextBox_express.Focus()
        Else
            RichTextBox_math1.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Opens the page in the default browser and ignores any failure.
    ''' </summary>
    Private Sub MathicsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MathicsToolStripMenuItem.Click, MathicsToolStripMenuItem1.Click
        Try
            Process.Start("http://www.mathics.net/")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds a symmetric n x n matrix of Cov values for n matrix variables. All of them must share
    ''' the first one's m and K1 length.
    ''' </summary>
    Private Sub Cov_(ByVal var() As String, name_ As String)
        Dim ix, num, i As Integer
        Dim iy(var.Length - 1) As Integer

        ix = GetMathIndex(var(0))
        If ix = -1 Then
            DispContant("无法识别的矩阵变量:" & var(0))
            Exit Sub
        End If
        num = Math1(ix).m
        iy(0) = ix
        For i = 1 To iy.Length - 1
            iy(i) = GetMathIndex(var(i))
            If iy(i) = -1 Then
                DispContant("无法识别的矩阵变量:" & var(i))
                Exit Sub
            End If
            If (Math1(iy(i)).m <> num) Or (Math1(iy(i)).K1.Length <> Math1(iy(0)).K1.Length) Then
                DispContant("矩阵变量" & var(i) & "与" & var(0) & "维数不一致.")
                Exit Sub
            End If
        Next

        ' Only the diagonal and upper triangle are computed, and each upper value is mirrored.
        ' Three variables therefore need 6 Cov calls instead of 9.
        Dim c((iy.Length - 1), (iy.Length - 1)) As Double
        For ix = 0 To (iy.Length - 1)
            c(ix, ix) = Cov(Math1(iy(ix)).K1, Math1(iy(ix)).K1, num)
            For i = ix + 1 To iy.Length - 1
                c(ix, i) = Cov(Math1(iy(ix)).K1, Math1(iy(i)).K1, num)
                c(i, ix) = c(ix, i)
            Next
        Next


        ix = MathIndex(name_)
        ' The stored m equals the number of variables.
        num = iy.Length
        Math1(ix).m = CShort(num)
        显示矩阵(c, num, ix)
    End Sub



    ''' <summary>
    ''' Finds the block in OnlineCalculator.ini whose name and tip match the clicked item's Text and
    ''' ToolTipText, then starts that block's link. sender is read late-bound, so it must expose
    ''' both properties.
    ''' </summary>
    Private Sub ToolStripMenuItemAdd_Click(sender As System.Object, e As System.EventArgs)
        Dim ff As String = ApplicationDirectoryName & "OnlineCalculator.ini"
        If My.Computer.FileSystem.FileExists(ff) Then
            Try
                Dim n As New System.Text.RegularExpressions.Regex("(?i)name\=.+\ntip\=[^=]*\nlink\=.+")
                Dim r1 As New System.Text.RegularExpressions.Regex("(?i)(?<=name\=).+")
                Dim r2 As New System.Text.RegularExpressions.Regex("(?i)(?<=tip\=)[^=]*(?=\nlink\=)")
                Dim r3 As New System.Text.RegularExpressions.Regex("(?i)(?<=link\=).+")
                ' All spaces are removed, and runs of two or more "\n" collapse into one line
                ' break, so blank lines cannot split a name/tip/link block.
                Dim filestr As String = My.Computer.FileSystem.ReadAllText(ff, System.Text.Encoding.Default).Replace(" ", "")
                filestr = RegReplace(filestr, "\n{2,}", vbCrLf)
                Dim str1 As String
                Dim str2 As String
                For Each gh As System.Text.RegularExpressions.Match In n.Matches(filestr)
                    str1 = gh.Value
                    str2 = r1.Match(str1).Value
                    ' Drops the last character of the name, because ".+" stops before "\n" but
                    ' keeps a preceding "\r".
                    str2 = Mid(str2, 1, str2.Length - 1)
                    If str2 = sender.text Then
                        If r2.Match(str1).Value = sender.ToolTipText Then
                            str1 = r3.Match(str1).Value
                            Try
                                Process.Start(str1)

                            Catch ex As Exception
                                MessageBox.Show(ex.Message, "打开出错")
                            End Try
                            Exit Sub
                        End If
                    End If
                Next
                ' Reached only when no block matches both name and tip.
                MessageBox.Show("无法在文件" & ff & "里找到本链接休息")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "打开出错")
            End Try
        Else
            MessageBox.Show("目录文件" & ff & "被删除.无法打开具体链接")
        End If
    End Sub

    ''' <summary>
    ''' Applies the colour to this form and then to each form it owns.
    ''' </summary>
    Public Sub SetApplicationBackColor(ByRef BackColorf As Color)
        SetApplicationBackColorCall(Me, BackColorf)
        For Each yu As Form In Me.OwnedForms
            SetApplicationBackColorCall(yu, BackColorf)
        Next
    End Sub

    ''' <summary>
    ''' Colours the form and only those direct child controls whose runtime type is exactly
    ''' Button_Close's type. Subclasses and controls nested inside containers are left unchanged.
    ''' </summary>
    Public Sub SetApplicationBackColorCall(ByRef FormM As Form, ByRef BackColorf As Color)
        FormM.BackColor = BackColorf
        Dim yu2, yu3 As Object
        Dim AutoC As Type = Me.Button_Close.GetType
        Dim ty As Type
        For Each yu2 In FormM.Controls
            ty = yu2.GetType
            If ty Is AutoC Then
                yu3 = yu2
                yu3.BackColor = BackColorf
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs a regex and stores every hit as numbered lines "n:value" in symbol Name_. If Path is a
    ''' file, its contents are searched. If Path is a directory, Types chooses the action: screen
    ''' text, file contents, or file names, with the "all" variants recursing into subdirectories.
    ''' Otherwise Path itself is searched as text, or the screen text when Types is "screen".
    ''' </summary>
    Public Sub RegularExpressions(ByVal Regs As String, ByVal Path As String, ByVal Types As String, ByVal Name_ As String)
        Dim ix As Integer = GetSymIndex(Regs)
        If ix > -1 Then Regs = SymsMath(1, ix)
        ix = GetSymIndex(Path)
        If ix > -1 Then Path = SymsMath(1, ix)
        ix = GetSymIndex(Types)
        If ix > -1 Then Types = SymsMath(1, ix)

        Dim match1 As Match
        Dim nn8 As Regex
        Try
            nn8 = New Regex(Regs)
        Catch ex As Exception
            DispContant("错误的正则表达式:" & ex.Message)
            Exit Sub
        End Try
        ' Regs becomes the result accumulator and ix the running counter. Both are passed ByRef to
        ' the search helpers.
        Regs = ""
        ix = 0
        If My.Computer.FileSystem.FileExists(Path) Then
            Path = My.Computer.FileSystem.ReadAllText(Path, System.Text.Encoding.Default)
        ElseIf My.Computer.FileSystem.DirectoryExists(Path) Then
            If Types = "screen" Then
                Path = RichTextBox_math1.Text

            ElseIf Types = "searchfile" Then
                RegularExpressions_SearchFile(nn8, Path, Regs, ix, False)
                GoTo PP

            ElseIf Types = "searchfilename" Then
                RegularExpressions_SearchFileName(nn8, Path, Regs, ix, False)
                GoTo PP

            ElseIf Types = "searchallfile" Then
                RegularExpressions_SearchFile(nn8, Path, Regs, ix, True)
                GoTo PP
            ElseIf Types = "searchallfilename" Then
                RegularExpressions_SearchFileName(nn8, Path, Regs, ix, True)
                GoTo PP
            Else
                DispContant("第三个参数有误" & vbCrLf)
                Exit Sub
            End If

        Else
            ' When Path is neither a file nor a directory and Types is not "screen", the Path
            ' string itself is searched.
            If Types = "screen" Then
                Path = RichTextBox_math1.Text
            End If
        End If


        For Each match1 In nn8.Matches(Path)
            ix += 1
            Regs &= ix.ToString & ":" & match1.Value & vbCrLf
        Next
PP:
        If Regs = "" Then
            DispContant("Find Nothing!" & vbCrLf)
        Else
            ' Trims the final CRLF. For example, "1:ab\r\n2:cd\r\n" becomes "1:ab\r\n2:cd".
            Regs = Mid(Regs, 1, Regs.Length - 2)
            ix = SymIndex(Name_)
            SymsMath(1, ix) = Regs
            DispSyms(ix)
        End If
    End Sub

    ''' <summary>
    ''' Appends every match in every file of the directory, numbered on from n. All files of a
    ''' directory are searched before its subdirectories, and subdirectories only when IsAll is set.
    ''' </summary>
    Private Sub RegularExpressions_SearchFile(ByRef Reg As Regex, ByRef Path As String, ByRef ret As String, ByRef n As Integer, ByRef IsAll As Boolean)
        Dim FilePath As String
        For Each FilePath In My.Computer.FileSystem.GetFiles(Path)
            Dim FileContext = My.Computer.FileSystem.ReadAllText(FilePath, System.Text.Encoding.Default)

            Dim match1 As Match
            For Each match1 In Reg.Matches(FileContext)
                n += 1
                ret &= n.ToString & ":" & match1.Value & vbCrLf

            Next
        Next
        If IsAll Then
            For Each FilePath In My.Computer.FileSystem.GetDirectories(Path)
                RegularExpressions_SearchFile(Reg, FilePath, ret, n, True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tests the regex against the bare file name but records the full path, keeping one shared
    ''' count across the recursion.
    ''' </summary>
    Private Sub RegularExpressions_SearchFileName(ByRef Reg As Regex, ByRef Path As String, ByRef ret As String, ByRef n As Integer, ByRef IsAll As Boolean)
        Dim FilePath As String
        For Each FilePath In My.Computer.FileSystem.GetFiles(Path)
            Dim objFileInfo = My.Computer.FileSystem.GetFileInfo(FilePath)

            If Reg.IsMatch(objFileInfo.Name) Then
                n += 1
                ret &= n.ToString & ":" & FilePath & vbCrLf
            End If
        Next
        If IsAll Then
            For Each FilePath In My.Computer.FileSystem.GetDirectories(Path)
                RegularExpressions_SearchFileName(Reg, FilePath, ret, n, True)
            Next
        End If


    End Sub

End Class
