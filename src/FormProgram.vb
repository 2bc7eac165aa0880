' Provides a code-editing window that colours VB-style source as it changes, offers a completion
' list of function names, and can compile and run that source. Colouring goes through
' RichTextBox_HighlightFunction, a box borrowed from FormNumber: the editor's RTF is copied into
' it, ranges matched by RegGreen are recoloured there, and the RTF is copied back. IsPop is the
' shared flag that controls RichTextBox_Code_TextChanged. At -1 it makes the handler ignore these
' copy-backs, and at 1 it stops the list reopening right after a completion is inserted.
' FormProgram_Load must run first, because it sets RegGreen, FunctionPop and the borrowed box that
' the other methods use. Files are opened and saved as RTF, compressed RTF, HTML or plain text.
Imports System.Text.RegularExpressions

Public Class FormProgram
    ''' <summary>
    ''' Start and length of the word being completed. RichTextBox_Code_TextChanged records them and
    ''' ListBox_Code_DoubleClick reads them back to select the text the chosen item replaces; both
    ''' are kept as strings and converted implicitly on each use.
    ''' </summary>
    Dim PopStart, PopLength As String
    ''' <summary>
    ''' Scratch box taken from FormNumber at load; recolouring is done on a copy of the editor's RTF
    ''' in this box, and the result is copied back to RichTextBox_Code.
    ''' </summary>
    Public RichTextBox_HighlightFunction As RichTextBox
    ''' <summary>
    ''' Event flag shared by the whole form. It is -1 while the code assigns RichTextBox_Code text
    ''' or RTF, so TextChanged returns at once. It is 1 while a completion is inserted, so
    ''' TextChanged recolours but does not search for completions, and 0 otherwise. At load, 0 also
    ''' selects the OpenForm path.
    ''' </summary>
    Public IsPop As Short
    ''' <summary>
    ''' Completion list text: names separated by "|", and a name is found only with a "|" on both
    ''' sides, as in |Abs|Cos|.
    ''' </summary>
    Dim FunctionPop As String
    ''' <summary>
    ''' Colouring pattern applied one line at a time: a match starting with ' is painted green, one
    ''' ending with ( dark red without the bracket, any other blue.
    ''' </summary>
    Dim RegGreen As Regex
    ''' <summary>
    ''' Path of the last Save As; when set, the next Save As opens in its folder and lists its
    ''' extension first in the filter.
    ''' </summary>
    Public FilePath As String
    ''' <summary>
    ''' Screen coordinate (X for width, Y for height) where the last accepted resize step ended; the
    ''' next step adds the distance moved since then.
    ''' </summary>
    Dim xy As Integer
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handler must run first, because the check below reads and replaces the answer
        ' it has already put in m.Result.
        MyBase.WndProc(m)
        If m.Msg = 132 Then
            If m.Result = 1 Then
                m.Result = 2 '此消息是窗立可以通过鼠标拖动
            End If
        End If
    End Sub
    Private Sub FormProgram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' KeyWord.sk is read in the system default encoding. VB_Key_Pop=【…】 holds the completion
        ' list and VB_Reg_Green=【…】 the colouring pattern, with line breaks inside them removed. A
        ' missing list falls back to "|Abs|", and a missing pattern or one that does not compile
        ' falls back to the built-in one: a ' comment to the end of the line, or an identifier
        ' followed by optional spaces and "(".
        Const BuiltInGreen As String = "(?i)'.+|\b[a-z][a-z\d_]* *\("
        Dim temp As String = My.Forms.FormNumber.ApplicationDirectoryName & "KeyWord.sk"
        If My.Computer.FileSystem.FileExists(temp) = True Then
            temp = My.Computer.FileSystem.ReadAllText(temp, System.Text.Encoding.Default)
            ' The lookbehind starts the match right after VB_Key_Pop=【, and [^】]+ stops it at the
            ' first 】, so neither value can contain that bracket.
            Dim reg2 As New System.Text.RegularExpressions.Regex("(?i)(?<=VB_Key_Pop=【)[^】]+")
            FunctionPop = reg2.Match(temp).Value
            If FunctionPop = "" Then
                FunctionPop = "|Abs|"
            Else
                ' Only CR-LF pairs are removed; the result is later searched for |name| runs, so
                ' it must keep its | separators.
                FunctionPop = FunctionPop.Replace(vbCrLf, "")
            End If
            reg2 = New System.Text.RegularExpressions.Regex("(?i)(?<=VB_Reg_Green=【)[^】]+")
            temp = reg2.Match(temp).Value
            ' A pattern read from the file may fail to compile, and the Regex constructor then
            ' throws; the catch falls back to the built-in pattern, so RegGreen is set on every
            ' path.
            Try
                temp = temp.Replace(vbCrLf, "")
                If temp = "" Then temp = BuiltInGreen
                RegGreen = New Regex(temp)
            Catch ex As Exception
                RegGreen = New Regex(BuiltInGreen)
            End Try
        Else
            RegGreen = New Regex(BuiltInGreen)
            FunctionPop = "|Abs|"
        End If
        Me.BackColor = My.Forms.FormNumber.BackColor
        Me.TopMost = My.Forms.FormNumber.TopMost
        RichTextBox_Code.BackColor = My.Forms.FormNumber.RichTextBox_express.BackColor
        RichTextBox_Code.Font = My.Forms.FormNumber.RichTextBox_express.Font
        ContextMenuStrip_RightKey.Font = RichTextBox_Code.Font
        RichTextBox_Code.ForeColor = My.Forms.FormNumber.RichTextBox_express.ForeColor
        ListBox_Code.Font = RichTextBox_Code.Font
        RichTextBox_HighlightFunction = My.Forms.FormNumber.RichTextBox_HighlightFunction
        RichTextBox_Result.BackColor = My.Forms.FormNumber.RichTextBox_express.BackColor
        RichTextBox_Result.Font = My.Forms.FormNumber.RichTextBox_express.Font
        RichTextBox_Result.ForeColor = My.Forms.FormNumber.RichTextBox_express.ForeColor
        ' IsPop, as set before loading, decides how the window appears: 0 hands the form to
        ' FormNumber.OpenForm with FormNumber's opacity, while any other value sets opacity and
        ' TopLevel directly.
        If IsPop = 0 Then
            My.Forms.FormNumber.OpenForm(Me, My.Forms.FormNumber.Opacity)
        Else
            Me.Opacity = My.Forms.FormNumber.Opacity
            Me.TopLevel = True
        End If
        RichTextBox_Result.Font = RichTextBox_Code.Font
        RichTextBox_Code.Focus()
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        My.Forms.FormNumber.CloseForm(Me, 384, -1)
        Me.Dispose()
    End Sub

    Private Sub Button_Max_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Max.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub 粘贴ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 粘贴ToolStripMenuItem.Click
        Dim temp As String
        If Clipboard.ContainsText = True Then
            temp = Clipboard.GetText
            ' Clipboard text over 10000 characters skips recolouring and is inserted as is, with
            ' TextChanged muted.
            If temp.Length > 10000 Then
                GoTo Line_Simple
            End If
            ' The paste is replayed on the scratch box with the same RTF and selection, so its
            ' caret ends after the pasted text.
            RichTextBox_HighlightFunction.Rtf = RichTextBox_Code.Rtf
            RichTextBox_HighlightFunction.SelectionStart = RichTextBox_Code.SelectionStart
            RichTextBox_HighlightFunction.SelectionLength = RichTextBox_Code.SelectionLength
            RichTextBox_HighlightFunction.SelectedText = temp
            ' line1 is the line where the paste began and ei the line holding the caret after it,
            ' so lines line1 to ei cover all pasted text; a2 is the caret position to restore in
            ' the editor.
            Dim line1 As Integer = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_Code.SelectionStart)
            Dim ei As Integer = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_HighlightFunction.SelectionStart)
            Dim a2 As Integer = RichTextBox_HighlightFunction.SelectionStart
            Dim lc As Integer = RichTextBox_HighlightFunction.Lines.Count
            ' Out-of-range line numbers fall back to the plain insert instead of letting
            ' ColorFunction index past Lines.
            If line1 < 0 Or ei < 0 Or ei >= lc Or line1 > ei Then
                GoTo Line_Simple
            End If
            ColorFunction(line1, ei) '重新设置颜色
            IsPop = -1 '屏蔽事件
            ' Muting TextChanged keeps the copy-back from starting a second recolour and a
            ' completion search.
            RichTextBox_Code.Rtf = RichTextBox_HighlightFunction.Rtf
            IsPop = 0
            RichTextBox_Code.SelectionStart = a2
            Exit Sub
Line_Simple:
            IsPop = -1
            RichTextBox_Code.SelectedText = temp
            IsPop = 0
        End If
    End Sub

    Private Sub 复制ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 复制ToolStripMenuItem.Click
        RichTextBox_Code.Copy()
    End Sub

    Private Sub 剪切ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 剪切ToolStripMenuItem.Click
        RichTextBox_Code.Cut()
    End Sub

    Private Sub 全选ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 全选ToolStripMenuItem.Click
        RichTextBox_Code.SelectAll()
    End Sub

    Private Sub 清空ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 清空ToolStripMenuItem.Click
        RichTextBox_Code.Clear()
    End Sub
    Private Sub 打开ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 打开ToolStripMenuItem.Click
        Dim WS_op As New OpenFileDialog
        WS_op.Filter = "*.data;*.html;*.htm;*.rtf;*.txt;*.vb|*.data;*.html;*.htm;*.rtf;*.txt;*.vb|*.*|*.*"
        ' A new dialog starts with an empty InitialDirectory, so it opens in the application
        ' folder whenever that folder exists.
        If WS_op.InitialDirectory = "" Then
            If My.Computer.FileSystem.DirectoryExists(My.Forms.FormNumber.ApplicationDirectoryName) Then
                WS_op.InitialDirectory = My.Forms.FormNumber.ApplicationDirectoryName
            End If
        End If
        If WS_op.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenFile(WS_op.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Recolours lines n1 to n2 of RichTextBox_HighlightFunction, not RichTextBox_Code; callers
    ''' copy its RTF back themselves. It first paints the entire text in the editor's foreground
    ''' colour, so lines outside n1 to n2 lose earlier highlights. n2 must be below Lines.Count,
    ''' which the callers here check or guarantee. Example with the built-in pattern on x = Sqrt(2)
    ''' 'root: Sqrt( matches, Sqrt turns dark red, the bracket keeps the plain colour, and 'root
    ''' turns green.
    ''' </summary>
    Public Sub ColorFunction(ByVal n1 As Integer, ByVal n2 As Integer)
        If RichTextBox_HighlightFunction.Lines.Count > 0 And n1 >= 0 And n1 <= n2 Then
            RichTextBox_HighlightFunction.SelectionStart = 0
            RichTextBox_HighlightFunction.SelectionLength = RichTextBox_HighlightFunction.TextLength
            RichTextBox_HighlightFunction.SelectionColor = RichTextBox_Code.ForeColor
            For i As Integer = n1 To n2
                Dim temp As String = RichTextBox_HighlightFunction.Lines(i)
                Dim l1 As Integer = RichTextBox_HighlightFunction.GetFirstCharIndexFromLine(i)
                ' Match offsets are relative to the line, so the line's first character index l1
                ' is added to reach the position in the whole box.
                For Each n_math In RegGreen.Matches(temp)
                    RichTextBox_HighlightFunction.SelectionStart = n_math.Index + l1
                    RichTextBox_HighlightFunction.SelectionLength = n_math.Length
                    ' With the built-in pattern every match either starts with ' or ends with (,
                    ' so blue appears only for patterns read from KeyWord.sk.
                    If n_math.Value.StartsWith("'") Then
                        RichTextBox_HighlightFunction.SelectionColor = Color.Green
                    ElseIf n_math.Value.EndsWith("(") Then
                        ' Dropping the last character leaves the ( uncoloured; for a match like
                        ' Sqrt  ( the spaces before the bracket are still coloured.
                        RichTextBox_HighlightFunction.SelectionLength -= 1
                        RichTextBox_HighlightFunction.SelectionColor = Color.DarkRed
                    Else
                        RichTextBox_HighlightFunction.SelectionColor = Color.Blue
                    End If
                Next
            Next
        End If
    End Sub
    Private Sub 另存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 另存ToolStripMenuItem.Click
        Dim save1 As New SaveFileDialog
        Dim S_ST As String = "*.vb|*.vb|*.data|*.data|*.rtf|*.rtf|*.html|*.html|*.txt|*.txt"
        If FilePath = "" Then
            If My.Computer.FileSystem.DirectoryExists(My.Forms.FormNumber.ApplicationDirectoryName) Then
                save1.InitialDirectory = My.Forms.FormNumber.ApplicationDirectoryName
            End If
            ' The suggested name is built from the current date and time parts, unpadded and
            ' without an extension.
            save1.FileName = "VB.NET_Code_" & Now.Year.ToString & "_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Now.Hour.ToString & "_" & Now.Minute.ToString & "_" & Now.Second.ToString
            save1.Filter = S_ST
        Else '存取之前就存在的文件，限制保存类型相同
            ' For a file saved before, the dialog opens in its folder with its base name, and its
            ' type is moved to the front of the filter.
            Dim temp As String = My.Computer.FileSystem.GetFileInfo(FilePath).Extension
            save1.InitialDirectory = My.Computer.FileSystem.GetFileInfo(FilePath).DirectoryName
            save1.FileName = Mid(My.Computer.FileSystem.GetFileInfo(FilePath).Name, 1, My.Computer.FileSystem.GetFileInfo(FilePath).Name.Length - temp.Length)
            If temp = "" Then
                save1.Filter = S_ST
            Else
                ' Example for a path ending .rtf: appending | makes every pair end in |, so
                ' removing *.rtf| deletes both halves of the rtf pair. Mid then drops the trailing
                ' |, and *.rtf|*.rtf| goes in front, giving
                ' *.rtf|*.rtf|*.vb|*.vb|*.data|*.data|*.html|*.html|*.txt|*.txt. An extension not
                ' in the list, such as .cs, removes nothing and is simply added first.
                S_ST = S_ST & "|"
                temp = "*" & temp & "|"
                S_ST = S_ST.Replace(temp, "")
                S_ST = Mid(S_ST, 1, S_ST.Length - 1)
                save1.Filter = temp & temp & S_ST
            End If
        End If
        If save1.ShowDialog = DialogResult.OK Then
            ' The format follows the final name's ending, compared case-sensitively. .rtf keeps
            ' formatting and .html goes through SaveHtml. .data stores the RTF text via a
            ' temporary file and Run_Function.GZipCompress. Anything else, .htm included, is
            ' written as plain UTF-8 text.
            If save1.FileName.ToString.EndsWith(".rtf") Then
                RichTextBox_Code.SaveFile(save1.FileName)
            ElseIf save1.FileName.ToString.EndsWith(".html") Then
                SaveHtml(save1.FileName)
            ElseIf save1.FileName.ToString.EndsWith(".data") Then
                Dim Tempr As String = IO.Path.GetTempFileName
                My.Computer.FileSystem.WriteAllText(Tempr, RichTextBox_Code.Rtf, False)
                My.Forms.FormNumber.Run_Function.GZipCompress(Tempr, save1.FileName)
                My.Computer.FileSystem.DeleteFile(Tempr)
            Else
                My.Computer.FileSystem.WriteAllText(save1.FileName, RichTextBox_Code.Text, False, System.Text.Encoding.UTF8)
            End If
            ' Recording the saved path makes the next Save As start from this file's folder and
            ' type.
            FilePath = save1.FileName
            My.Forms.FormNumber.Run_Function.GotoFileAndSelectFile(save1.FileName)
        End If
    End Sub
    ''' <summary>
    ''' Regex.Replace callback for SaveHtml. It emits the short &lt;F= marker with only the closing
    ''' quote of the colour value; SaveHtml later turns &lt;F= into &lt;FONT color=" to complete the
    ''' attribute. The hex values match the editor's Green, DarkRed and Blue. For a call match the (
    ''' is put after &lt;/FONT&gt;, so Sqrt( becomes &lt;F=#8B0000"&gt;Sqrt&lt;/FONT&gt;(.
    ''' </summary>
    Private Function SaveHtml_Call(ByVal temp As Match) As String
        Dim str As String = ""
        If temp.Value.StartsWith("'") Then
            str = "#008000"
        ElseIf temp.Value.EndsWith("(") Then
            Return "<F=#8B0000"">" & Mid(temp.Value, 1, temp.Length - 1) & "</FONT>("
        Else
            str = "#0000FF"
        End If
        Return "<F=" & str & """>" & temp.Value & "</FONT>"
    End Function
    Private Sub SaveHtml(ByVal FileName As String)
        Dim temp As String = RichTextBox_Code.Text
        ' &, < and > are swapped for two-character placeholders before RegGreen runs, so the tags
        ' added by SaveHtml_Call are not escaped; the placeholders become entities afterwards.
        temp = temp.Replace("&", "￥^")
        temp = temp.Replace("<", "$^")
        temp = temp.Replace(">", "-^")
        temp = RegGreen.Replace(temp, AddressOf SaveHtml_Call)
        temp = temp.Replace("$^", "&lt;")
        temp = temp.Replace("-^", "&gt;")
        temp = temp.Replace("￥^", "&amp;")
        temp = temp.Replace(vbTab, "&nbsp&nbsp&nbsp&nbsp&nbsp&nbsp")
        temp = temp.Replace(" ", "&nbsp")
        ' This runs after spaces became &nbsp because "<FONT color=" itself contains a space. The
        ' short "<F=" marker keeps the inserted tags free of spaces until now.
        temp = temp.Replace("<F=", "<FONT color=""")
        ' Every line gets a zero-margin paragraph tag in the editor's font family and point size:
        ' replacing vbLf puts one before each following line, and one is added in front of the
        ' first.
        Dim str As String = "<P style=""MARGIN:0cm 0cm 0pt;FONT-FAMILY:" & RichTextBox_Code.Font.FontFamily.Name & ";FONT-SIZE:" & RichTextBox_Code.Font.Size.ToString & "pt;"">"
        temp = str & temp.Replace(vbLf, str)
        '解决空白行没有背景
        str = "<P style=""MARGIN:0cm 0cm 0pt;FONT-FAMILY:" & RichTextBox_Code.Font.FontFamily.Name & ";FONT-SIZE:" & RichTextBox_Code.Font.Size.ToString & "pt;"">"
        temp = str & temp.Replace(vbLf, temp)
        ' The page declares a gbk charset, is wrapped in a FONT tag of the editor's foreground
        ' colour from GetHtmlColor, and is written in the system default encoding.
        temp = "<meta http-equiv=""content-type"" content=""text/html;charset=gbk""/>" & "<FONT color=""" & My.Forms.FormNumber.GetHtmlColor(RichTextBox_Code.ForeColor.ToArgb) & """>" & temp & "</FONT>"
        My.Computer.FileSystem.WriteAllText(FileName, temp, False, System.Text.Encoding.Default)
    End Sub
    Private Sub RichTextBox_Code_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox_Code.TextChanged
        If IsPop = -1 Then
            Exit Sub  '以下的事件中不作处理
        End If
        '重新控件色
        If RichTextBox_Code.TextLength > 40000 Then
            ' Above 40000 characters nothing is recoloured, but execution still falls through to
            ' the completion search below.
            ListBox_Code.Hide()
        Else
            ListBox_Code.Hide()
            ' Only the caret's line is recoloured: it is reset to the foreground colour on the
            ' scratch copy, RegGreen's matches are painted, and the RTF is copied back while IsPop
            ' is -1 so this handler does not run again.
            RichTextBox_HighlightFunction.Rtf = RichTextBox_Code.Rtf
            Dim line1 As Integer = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_Code.SelectionStart)
            Dim lineCount As Integer = RichTextBox_HighlightFunction.Lines.Count
            If line1 >= 0 And line1 < lineCount Then
                Dim a2 As Integer = RichTextBox_Code.SelectionStart
                Dim l1 As Integer = RichTextBox_HighlightFunction.GetFirstCharIndexFromLine(line1)
                Dim lineText As String = RichTextBox_HighlightFunction.Lines(line1)
                RichTextBox_HighlightFunction.SelectionStart = l1
                RichTextBox_HighlightFunction.SelectionLength = lineText.Length
                RichTextBox_HighlightFunction.SelectionColor = RichTextBox_Code.ForeColor
                For Each n_math As Match In RegGreen.Matches(lineText)
                    RichTextBox_HighlightFunction.SelectionStart = n_math.Index + l1
                    RichTextBox_HighlightFunction.SelectionLength = n_math.Length
                    If n_math.Value.StartsWith("'") Then
                        RichTextBox_HighlightFunction.SelectionColor = Color.Green
                    ElseIf n_math.Value.EndsWith("(") Then
                        RichTextBox_HighlightFunction.SelectionLength -= 1
                        RichTextBox_HighlightFunction.SelectionColor = Color.DarkRed
                    Else
                        RichTextBox_HighlightFunction.SelectionColor = Color.Blue
                    End If
                Next
                Application.DoEvents()
                IsPop = -1 '设置当前事件结束后，不应用以下代码
                RichTextBox_Code.Rtf = RichTextBox_HighlightFunction.Rtf
                IsPop = 0
                RichTextBox_Code.SelectionStart = a2 '需要保留光标的初始位置
                Application.DoEvents()
            End If
            ' IsPop 1 is set by ListBox_Code_DoubleClick just before it inserts a completion; that
            ' change is recoloured above, then the flag is cleared and no new list is opened.
            If IsPop = 1 Then
                IsPop = 0
                Exit Sub  '以下的事件中不作处理
            End If
        End If
        Dim temp1 As String = ""
        Dim l, lc As Integer
        ' The scans find the alphanumeric word around the caret. Mid is 1-based, so Mid(Text, l,
        ' 1) is the character just before 0-based position l; after the loop l is the word's
        ' 0-based start. The forward loop leaves lc at the 1-based index of the first
        ' non-alphanumeric character after the caret.
        l = RichTextBox_Code.SelectionStart
        If l = 0 Then Exit Sub '当前正在输入的文字可能是空的
        lc = RichTextBox_Code.GetFirstCharIndexOfCurrentLine '当前输入行的首字符位置

        ' Only ASCII letters and digits count as word characters; an underscore or a dot ends the
        ' word.
        Dim Reg_Chinese As New System.Text.RegularExpressions.Regex("[A-Za-z0-9]")
        Dim temp As String
        While l > lc
            temp = Mid(RichTextBox_Code.Text, l, 1)
            If Reg_Chinese.IsMatch(temp) = True Then
                l -= 1
            Else
                Exit While
            End If
        End While
        lc = RichTextBox_Code.SelectionStart + 1
        While lc <= RichTextBox_Code.TextLength
            temp = Mid(RichTextBox_Code.Text, lc, 1)
            If Reg_Chinese.IsMatch(temp) = True Then
                lc += 1
            Else
                Exit While
            End If
        End While
        ' Example: in x = Ab with the caret at the end (6), the back scan stops at l = 4, the
        ' forward scan starts at 7, past the end, and lc = 7 - 4 - 1 = 2, the length of Ab.
        lc = lc - l - 1 '+1-1
        If lc <= 0 Then '可能是括号
            If RichTextBox_Code.SelectionStart > 0 Then
                temp1 = Mid(RichTextBox_Code.Text, RichTextBox_Code.SelectionStart, 1)
                If temp1 = "(" Then
                    ' The current line is taken from the scratch copy, a ) is put at the caret,
                    ' and innermost bracket pairs holding only letters, digits, spaces and . + - *
                    ' / \ ^ % : are deleted repeatedly. The ) is added only if no bracket remains.
                    ' Example: Sqrt( becomes Sqrt(), then Sqrt, so ) is added; f(a( becomes f(a(),
                    ' then f(a, which still has a (, so nothing is added.
                    RichTextBox_HighlightFunction.Rtf = RichTextBox_Code.Rtf
                    l = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_Code.SelectionStart)
                    If l < 0 Or l >= RichTextBox_HighlightFunction.Lines.Count Then Exit Sub
                    lc = RichTextBox_Code.SelectionStart - RichTextBox_HighlightFunction.GetFirstCharIndexFromLine(l)
                    temp1 = RichTextBox_HighlightFunction.Lines(l)
                    If lc < temp1.Length Then
                        temp1 = Mid(temp1, 1, lc) & ")" & Mid(temp1, lc + 1, temp1.Length - lc)
                    Else
                        temp1 = temp1 & ")"
                    End If
                    Reg_Chinese = New Regex("\([a-zA-Z\d\.\+\-\*\/\\\^\%: ]*\)")
                    While Reg_Chinese.IsMatch(temp1) = True
                        temp1 = Reg_Chinese.Replace(temp1, "")
                    End While
                    If temp1.IndexOf("(") = -1 And temp1.IndexOf(")") = -1 Then
                        ' The ) goes in at the caret and the caret is moved back one, leaving it
                        ' between the brackets.
                        RichTextBox_Code.SelectionLength = 0
                        RichTextBox_Code.SelectedText = ")"
                        RichTextBox_Code.SelectionLength = 0
                        RichTextBox_Code.SelectionStart -= 1
                    End If
                End If
            End If
        Else '可以弹出
            ' A word of one or more characters opens the list; its start and length are kept for
            ' the double-click replacement.
            PopStart = l
            PopLength = lc
            temp1 = Mid(RichTextBox_Code.Text, l + 1, lc).Replace(" ", "")
            temp1 = My.Forms.FormNumber.StrConvSK(temp1).ToLower
            ' The word, passed through StrConvSK and lowercased, becomes a case-insensitive prefix
            ' between | delimiters. With FunctionPop |Abs|Atan|Cos| and word a, the matches are
            ' Abs and Atan.
            Reg_Chinese = New Regex("(?i)(?<=\|)" & temp1 & "[^\|]*(?=\|)")
            temp1 = ""
            For Each ii As Match In Reg_Chinese.Matches(FunctionPop)
                temp1 &= ii.Value & ","
            Next
            If temp1 <> "" Then
                ' Each match was followed by a comma, so splitting leaves an empty last element
                ' that ReDim Preserve to Length - 2 removes: Abs,Atan, splits into three and two
                ' are kept.
                Dim t1 As String() = temp1.Split(","c)
                lc = t1.Length - 2
                ReDim Preserve t1(lc)
                ListBox_Code.Items.Clear()
                ListBox_Code.Items.AddRange(t1)
                ' The list is placed just right of the character before the caret; its wanted
                ' height is one ItemHeight per item plus 16.
                Dim lp As Point = RichTextBox_Code.GetPositionFromCharIndex(RichTextBox_Code.SelectionStart - 1)
                lp.X = CInt(lp.X + RichTextBox_Code.Font.Size)
                ListBox_Code.Left = lp.X
                lc = ListBox_Code.Items.Count * ListBox_Code.ItemHeight + 16
                ' In the top three quarters of the editor the list goes below the caret and is cut
                ' to fit; otherwise it goes above. Example: caret Y 100 in a 400-high editor with
                ' three 20-pixel items wants 76, the top becomes 156, and 156 + 76 fits, so the
                ' height stays 76.
                If lp.Y < RichTextBox_Code.Height * 0.75 Then
                    lp.Y += ListBox_Code.ItemHeight + 36
                    If lp.Y + lc > RichTextBox_Code.Height Then lc = RichTextBox_Code.Height - lp.Y
                    ListBox_Code.Top = lp.Y
                    ListBox_Code.Height = lc
                    If ListBox_Code.Height + ListBox_Code.Top > RichTextBox_Code.Height + 40 Then
                        ListBox_Code.Height = RichTextBox_Code.Height + 40 - ListBox_Code.Top
                    End If
                Else
                    ' Above the caret, lc is limited to lp.Y - 40 so lp.Y - lc is at least 40; the
                    ' list is then drawn 60 pixels lower than that.
                    If lp.Y - lc < 40 Then lc = lp.Y - 40
                    lp.Y -= lc
                    ListBox_Code.Top = lp.Y + 60
                    ListBox_Code.Height = lc
                End If
                ListBox_Code.Show()
            End If
        End If
    End Sub

    Private Sub ListBox_Code_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox_Code.DoubleClick
        ' Selects the word recorded by TextChanged and replaces it with the chosen item; IsPop 1
        ' lets the resulting TextChanged recolour without reopening the list.
        RichTextBox_Code.SelectionStart = PopStart
        RichTextBox_Code.SelectionLength = PopLength
        IsPop = 1 '屏蔽后续事件
        RichTextBox_Code.SelectedText = ListBox_Code.SelectedItem
        ListBox_Code.Hide()
        RichTextBox_Code.Focus()
    End Sub

    Private Sub ListBox_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox_Code.KeyDown
        ' Accepting reuses the double-click handler. Wrapping past the last or first item sets
        ' SuppressKeyPress so the list does not also move.
        If e.KeyValue = 13 Or e.KeyValue = 39 Or e.KeyValue = 32 Then ' 回车、右箭头、空格
            ListBox_Code_DoubleClick(Nothing, Nothing)
        ElseIf e.KeyValue = 40 Then '向下
            If sender.SelectedIndex = sender.Items.Count - 1 Then
                sender.SelectedIndex = 0
                '防止滚动条一直向下滚动
                e.SuppressKeyPress = True
            End If
        ElseIf e.KeyValue = 38 Then '向上箭头
            If sender.SelectedIndex = 0 Then
                sender.SelectedIndex = sender.Items.Count - 1
                '防止滚动条一直向下滚动
                e.SuppressKeyPress = True
            End If
        Else
            ListBox_Code.Hide() '其他任何按键都隐藏
            RichTextBox_Code.Focus()
        End If
    End Sub

    Private Sub RichTextBox_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox_Code.KeyDown
        ' While the list is shown, Down and Up in the editor hand focus to its first or last item,
        ' so the list's own key handling takes over.
        If e.KeyValue = 40 Then '向下
            If ListBox_Code.Visible = True Then '光标希望到第一个位置，没有办法
                ListBox_Code.SelectedIndex = 0
                ListBox_Code.Focus()
            End If
        ElseIf e.KeyValue = 38 Then '向上
            If ListBox_Code.Visible = True Then
                ListBox_Code.SelectedIndex = ListBox_Code.Items.Count - 1
                ListBox_Code.Focus()
            End If
        End If
    End Sub

    Private Sub RichTextBox_Code_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox_Code.MouseLeave, RichTextBox_Result.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub RichTextBox_Code_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox_Code.MouseMove
        ' A SizeWE cursor means MouseDown started a width drag. The width grows by the pointer's
        ' horizontal movement since xy, and widths of 384 or less are refused. xy is then left
        ' unchanged, so the movement keeps adding up.
        If Me.Cursor = Cursors.SizeWE Then '拖动大小
            Dim n1 As Integer = Cursor.Position.X - xy + Me.Width
            If n1 > 384 Then
                Me.Width = n1
                xy = Cursor.Position.X
            End If
        Else
            ' Within 9 pixels of the editor's right edge the cursor becomes SizeAll, marking where
            ' MouseDown can start a drag.
            Dim zb As Point = RichTextBox_Code.PointToClient(Cursor.Position)
            If zb.X + 9 > RichTextBox_Code.Width Then
                Me.Cursor = Cursors.SizeAll
            Else
                Me.Cursor = Cursors.IBeam
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same drag logic for RichTextBox_Result, which also allows a height drag from its bottom 10
    ''' pixels using SizeNS and the Y coordinate.
    ''' </summary>
    Private Sub RichTextBox_Code_MouseMove2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox_Result.MouseMove
        If Me.Cursor = Cursors.SizeWE Then '拖动大小
            Dim n1 As Integer = Cursor.Position.X - xy + Me.Width
            If n1 > 384 Then
                Me.Width = n1
                xy = Cursor.Position.X
            End If
        ElseIf Me.Cursor = Cursors.SizeNS Then
            Dim n1 As Integer = Me.Height + Cursor.Position.Y - xy
            If n1 > 384 Then
                Me.Height = n1
                xy = Cursor.Position.Y
            End If
        Else
            Dim zb As Point = RichTextBox_Result.PointToClient(Cursor.Position)
            If zb.X + 9 > RichTextBox_Result.Width Or zb.Y + 10 > RichTextBox_Result.Height Then
                Me.Cursor = Cursors.SizeAll
            Else
                Me.Cursor = Cursors.IBeam
            End If
        End If
    End Sub
    Private Sub RichTextBox_Code_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox_Code.MouseDown, RichTextBox_Result.MouseDown
        ' A press while the cursor shows SizeAll starts a drag. It is a width drag if the pointer
        ' is within 9 pixels of RichTextBox_Code's right edge, measured in that box's coordinates
        ' even for a press on RichTextBox_Result; otherwise it is a height drag.
        If Me.Cursor = Cursors.SizeAll Then '拖动大小
            If RichTextBox_Code.PointToClient(Cursor.Position).X + 9 > RichTextBox_Code.Width Then
                Me.Cursor = Cursors.SizeWE
                xy = Cursor.Position.X
            Else
                Me.Cursor = Cursors.SizeNS
                xy = Cursor.Position.Y
            End If
        End If
    End Sub

    Private Sub RichTextBox_Code_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox_Code.MouseUp, RichTextBox_Result.MouseUp
        ' Releasing ends the drag but keeps SizeAll, so another press at the same spot starts a
        ' new one.
        If Me.Cursor = Cursors.SizeWE Or Me.Cursor = Cursors.SizeNS Then
            Me.Cursor = Cursors.SizeAll '取消拖动大小
        End If
    End Sub

    Private Sub 测试ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 测试ToolStripMenuItem.Click
        ' TopMost is cleared before the prompt and stays off afterwards.
        If TopMost = True Then
            TopMost = False
        End If
        ' All spaces are removed. When a ( follows the first character, the name before it gets an
        ' sk_ prefix in the call and, through a whole-word case-insensitive pattern, in the
        ' editor's code; Area(2, 3) becomes sk_Area(2,3). Other input is used unchanged as the
        ' body of Main.
        Dim name As String = InputBox("请输入测试函数与参数", "测试").Replace(" ", "")
        If name = "" Then Exit Sub
        Dim nn As Integer
        Dim temp As String
        nn = name.IndexOf("(")
        If nn > 0 Then
            Dim funcname As String = Mid(name, 1, nn)
            Dim funcsk As String = "sk_" & funcname
            name = funcsk & Mid(name, nn + 1, name.Length - nn)
            temp = My.Forms.FormNumber.RegReplace(RichTextBox_Code.Text, "(?i)\b" & funcname & "\b", funcsk)
        Else
            temp = RichTextBox_Code.Text
        End If
        Dim c1 As Date = Now
        Dim a As String = c1.ToString & vbCrLf & "新测试……" & vbCrLf
        ' The compiled source is FormNumber.RunCodeFunction, then the editor code, then a Sub Main
        ' holding the call, inside Module Test with fixed Imports; reflection below looks up that
        ' module's name.
        Dim A1 As String = My.Forms.FormNumber.RunCodeFunction & temp & vbCrLf & "Public Sub Main()" & vbCrLf & name & vbCrLf & "End Sub"
        Dim codeProse As String = "Imports System.Windows.Forms" & vbCrLf & "Imports Microsoft.VisualBasic.Constants"
        codeProse &= vbCrLf & "Imports Microsoft.VisualBasic"
        codeProse &= vbCrLf & "Imports System" & vbCrLf & "Imports System.Math" & vbCrLf & "Module Test"
        codeProse &= vbCrLf & A1 & vbCrLf & "End Module"
        Try
            Dim provider = New VBCodeProvider
            Dim paras = New System.CodeDom.Compiler.CompilerParameters
            ' Built as a library, referencing System.Windows.Forms.dll besides the defaults.
            paras.GenerateExecutable = False
            paras.TreatWarningsAsErrors = False
            paras.ReferencedAssemblies.Add("System.Windows.Forms.dll")
            Dim results As System.CodeDom.Compiler.CompilerResults = provider.CompileAssemblyFromSource(paras, codeProse)
            ' Compile errors that have text are numbered from 1 and reported, and nothing runs.
            If results.Errors.HasErrors Then
                Dim icc As Integer = 1
                Dim error1 As String = ""
                Dim et2 As CodeDom.Compiler.CompilerError
                For Each et2 In results.Errors
                    If et2.ErrorText <> "" Then
                        error1 &= vbCrLf & icc.ToString & "、" & et2.ErrorText
                        icc += 1
                    End If
                Next
                a &= "出错:" & error1 : GoTo skipa
            End If
            Dim a2 As String = ""
            Dim ass As System.Reflection.Assembly = results.CompiledAssembly
            ' Main is Shared inside the module, so it is invoked with no instance and no
            ' arguments; exceptions from it land in the catch.
            ass.GetType("Test").GetMethod("Main").Invoke(Nothing, Nothing)
            a &= "执行成功"
        Catch ex As Exception
            a &= "测试出错:" & ex.Message
        End Try
skipa:
        ' Each report goes above the earlier ones, so the newest is shown first.
        RichTextBox_Result.Text = a & vbCrLf & vbCrLf & RichTextBox_Result.Text
    End Sub

    Private Sub 生成EXEToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 生成EXEToolStripMenuItem.Click
        If TopMost = True Then
            TopMost = False
        End If
        Dim name As String = InputBox("请输入如口函数与参数", "生成").Replace(" ", "")
        If name = "" Then Exit Sub
        Dim SFD1 As New SaveFileDialog
        SFD1.Filter = "*.exe|*.exe"
        SFD1.Title = "选择生成文件路径"
        If SFD1.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim nn As Integer
        Dim temp As String
        nn = name.IndexOf("(")
        If nn > 0 Then
            Dim funcname As String = Mid(name, 1, nn)
            Dim funcsk As String = "sk_" & funcname
            name = funcsk & Mid(name, nn + 1, name.Length - nn)
            temp = My.Forms.FormNumber.RegReplace(RichTextBox_Code.Text, "(?i)\b" & funcname & "\b", funcsk)
        Else
            temp = RichTextBox_Code.Text
        End If
        Dim c1 As Date = Now
        Dim a As String = c1.ToString & vbCrLf & "新生成……" & vbCrLf
        Dim A1 As String = My.Forms.FormNumber.RunCodeFunction & temp & vbCrLf & "Public Sub Main()" & vbCrLf & name & vbCrLf & "End Sub"
        Dim codeProse As String = "Imports System.Windows.Forms" & vbCrLf & "Imports Microsoft.VisualBasic.Constants"
        codeProse &= vbCrLf & "Imports Microsoft.VisualBasic"
        codeProse &= vbCrLf & "Imports System" & vbCrLf & "Imports System.Math" & vbCrLf & "Module Test"
        codeProse &= vbCrLf & A1 & vbCrLf & "End Module"
        Try
            Dim provider = New VBCodeProvider
            Dim paras = New System.CodeDom.Compiler.CompilerParameters
            paras.GenerateExecutable = False

            paras.TreatWarningsAsErrors = False
            paras.ReferencedAssemblies.Add("System.Windows.Forms.dll")

            ' This True overrides the False set above, and the generated Main serves as the entry
            ' point of the .exe written to the chosen path.
            paras.GenerateExecutable = True
            paras.GenerateInMemory = False
            paras.IncludeDebugInformation = False
            paras.OutputAssembly = SFD1.FileName
            Dim results As System.CodeDom.Compiler.CompilerResults = provider.CompileAssemblyFromSource(paras, codeProse)
            If results.Errors.HasErrors Then
                Dim icc As Integer = 1
                Dim error1 As String = ""
                Dim et2 As CodeDom.Compiler.CompilerError
                For Each et2 In results.Errors
                    If et2.ErrorText <> "" Then
                        error1 &= vbCrLf & icc.ToString & "、" & et2.ErrorText
                        icc += 1
                    End If
                Next
                a &= "出错:" & error1 : GoTo skipa
            End If
            Dim a2 As String = ""
            ' After a successful build the new file's bytes are loaded and Main is run once in
            ' this process as a check, before GotoFileAndSelectFile is called for the file.
            Dim ass As System.Reflection.Assembly = System.Reflection.Assembly.Load(IO.File.ReadAllBytes(SFD1.FileName))
            ass.GetType("Test").GetMethod("Main").Invoke(Nothing, Nothing)
            a &= "执行成功"
            My.Forms.FormNumber.Run_Function.GotoFileAndSelectFile(SFD1.FileName)
        Catch ex As Exception
            a &= "生成出错:" & ex.Message
        End Try
skipa:
        RichTextBox_Result.Text = a & vbCrLf & vbCrLf & RichTextBox_Result.Text
    End Sub

    Private Sub FormProgram_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        ' The first dropped file is opened as soon as the drag enters the form. The local FilePath
        ' hides the field, so a drop does not change the Save As defaults. Data that is not a file
        ' list makes the indexing throw, and the catch ignores it.
        Dim FilePath As String
        Try
            '如果允许拖拽的是文件
            Dim myFiles = e.Data.GetData(DataFormats.FileDrop)
            FilePath = myFiles(0)
            If My.Computer.FileSystem.FileExists(FilePath) = False Then
                Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        OpenFile(FilePath)
    End Sub
    ''' <summary>
    ''' Chooses the loader by extension, ignoring case, and does not set FilePath. .rtf and .data
    ''' fill the editor directly with TextChanged muted; .data is first unpacked into a temporary
    ''' file by GZipDeCompress and read as RTF text. Other files are read as text, through OpenHtml
    ''' for .html and .htm, into the scratch box.
    ''' </summary>
    Private Sub OpenFile(ByVal FilePath As String)
        Dim Temp As String
        If FilePath.ToLower.EndsWith(".rtf") Then
            IsPop = -1
            RichTextBox_Code.LoadFile(FilePath)
            IsPop = 0
        ElseIf FilePath.ToLower.EndsWith(".data") Then
            Temp = IO.Path.GetTempFileName
            My.Forms.FormNumber.Run_Function.GZipDeCompress(FilePath, Temp)
            IsPop = -1
            RichTextBox_Code.Rtf = My.Computer.FileSystem.ReadAllText(Temp, System.Text.Encoding.Default)
            IsPop = 0
            My.Computer.FileSystem.DeleteFile(Temp)
        Else
            If FilePath.ToLower.EndsWith(".html") Or FilePath.ToLower.EndsWith(".htm") Then
                RichTextBox_HighlightFunction.Text = My.Forms.FormNumber.Run_Function.OpenHtml(FilePath)
            Else
                RichTextBox_HighlightFunction.Text = My.Computer.FileSystem.ReadAllText(FilePath, System.Text.Encoding.Default)
            End If
            If RichTextBox_HighlightFunction.TextLength > 40000 Then
                RichTextBox_Code.Text = RichTextBox_HighlightFunction.Text
            Else
                ' At most 40000 characters, every line is recoloured, the result is copied back
                ' with TextChanged muted, and the caret goes to the end.
                ColorFunction(0, RichTextBox_HighlightFunction.Lines.Count - 1)
                IsPop = -1 '设置当前事件结束后，不应用以下代码
                RichTextBox_Code.Rtf = RichTextBox_HighlightFunction.Rtf
                IsPop = 0
                RichTextBox_Code.SelectionStart = RichTextBox_Code.TextLength '需要保留光标的初始位置
            End If
        End If
    End Sub
End Class
