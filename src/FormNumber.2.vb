' Saves and restores the window's size, fonts, colours and option flags in a plain "key:value"
' text file, builds the on-screen keypad, and loads menu entries and keyword lists from side files
' in the application directory. LoadInformation does all of this: called with True it writes the
' current state, called with False it reads the file back and applies each setting through regex
' lookups. OpenForm, CloseForm and CloseForm2 animate a form's opacity, and for CloseForm its
' size, in fixed steps spread over LoadOrCloseTime milliseconds, pumping messages between sleeps.
' FunctionName decides whether a name is a user-defined function, first by file existence and then
' by searching the pipe-delimited list FunctionName2 builds from FunctinoNameVar and file names.
Imports System.Text
Imports System.Threading
Imports System.Text.RegularExpressions
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IsClose True saves settings to Calculator.ini and False loads them. The load path also
    ''' builds the keypad and reads the online-calculator menu and keyword files, so it must run
    ''' once before those controls are used.
    ''' </summary>
    Private Sub LoadInformation(ByRef IsClose As Boolean)
        Dim Regs As New Regex("(?<=fontsize:)\d+")
        Dim filedir As String = ApplicationDirectoryName  '指定路径
        Dim mainname As String = filedir & "Calculator.ini"  'ini文件名
        Dim content As String = ""
        ' Flags are written as explicit 1/0 lines, except the font styles, which are written only
        ' when set. On reload a missing style line therefore means the style is off.
        If IsClose Then
            content &= "Width:" & Me.Width.ToString & vbCrLf '软件宽度
            content &= "Height:" & Me.Height.ToString & vbCrLf '软件高度
            ' The directory only has to exist before the WriteAllText call at the end of this
            ' branch, which would fail without it.
            If My.Computer.FileSystem.DirectoryExists(filedir) = False Then My.Computer.FileSystem.CreateDirectory(filedir)
            content &= "FontFamily:" & RichTextBox_math1.Font.FontFamily.Name & vbCrLf
            content &= "FontSize:" & RichTextBox_math1.Font.Size.ToString() & vbCrLf
            If RichTextBox_math1.Font.Bold Then content &= "FontBold:1" & vbCrLf
            If RichTextBox_math1.Font.Italic Then content &= "FontItalic:1" & vbCrLf
            If RichTextBox_math1.Font.Underline Then content &= "FontUnderline:1" & vbCrLf
            If RichTextBox_math1.Font.Strikeout Then content &= "FontStrikeout:1" & vbCrLf
            ' Colours are stored as signed ARGB integers from ToArgb; opaque black, for example,
            ' is written as -16777216. The load path turns them back with Color.FromArgb.
            content &= "FontColor:" & RichTextBox_math1.ForeColor.ToArgb.ToString & vbCrLf
            content &= "HighlightColor:" & HighlightF.ToArgb.ToString & vbCrLf
            content &= "HighlightNColor:" & HighlightN.ToArgb.ToString & vbCrLf
            content &= "HighlightCColor:" & HighlightC.ToArgb.ToString & vbCrLf
            content &= "BackGroundColor:" & RichTextBox_math1.BackColor.ToArgb.ToString & vbCrLf
            content &= "LabelBackColor:" & Label_Jiantou.BackColor.ToArgb.ToString & vbCrLf
            content &= "LabelForeColor:" & Label_Jiantou.ForeColor.ToArgb.ToString & vbCrLf
            content &= "ApplicationBackColor:" & BackColor.ToArgb.ToString & vbCrLf
            ' Only an on/off flag is stored for history. An empty History string means it is off,
            ' and the file paths are rebuilt on load.
            If History = "" Then
                content &= "History:0" & vbCrLf
            Else
                content &= "History:1" & vbCrLf
            End If
            If RichTextBox_express.WordWrap Then '是否 自动换行
                content &= "WordWrap:1" & vbCrLf
            Else
                content &= "WordWrap:0" & vbCrLf
            End If
            If Panel_Key.Visible Then
                content &= "Panel_Key:1" & vbCrLf
            Else
                content &= "Panel_Key:0" & vbCrLf
            End If
            If TopMost Then
                content &= "TopMost:1" & vbCrLf '置顶
            Else
                content &= "TopMost:0" & vbCrLf
            End If
            If IsHighlightF Then
                content &= "IsHighlightF:1" & vbCrLf '高亮
            Else
                content &= "IsHighlightF:0" & vbCrLf
            End If
            content &= "LoadOrCloseTime:" & LoadOrCloseTime.ToString & vbCrLf
            ' False overwrites the old file. Encoding.Default matches the encoding used when the
            ' file is read back.
            My.Computer.FileSystem.WriteAllText(mainname, content, False, Encoding.Default)
        Else
            Dim h As Integer = 900
            Dim H1 As Integer = 650
            If My.Computer.FileSystem.FileExists(mainname) Then
                ' Any exception here stops the remaining settings from loading without a message.
                ' Settings applied before the failure stay in effect.
                Try
                    ' The text is lowercased and stripped of spaces, so keys are matched
                    ' case-insensitively, and every pattern below is written in lowercase without
                    ' spaces.
                    content = My.Computer.FileSystem.ReadAllText(mainname, Encoding.Default).ToLower
                    content = content.Replace(" ", "").ToLower
                    ' The \b boundaries make only an explicit "wordwrap:0" turn wrapping off. A
                    ' missing key leaves the designer default in place.
                    Regs = New Regex("\bwordwrap:0\b")
                    If Regs.IsMatch(content) Then
                        RichTextBox_express.WordWrap = False
                        RichTextBox_math1.WordWrap = False
                    End If
                    Regs = New Regex("\btopmost:1\b")
                    If Regs.IsMatch(content) Then Me.TopMost = True
                    ' The first match wins, and the string value is converted implicitly to
                    ' Integer. Sizes are clamped to at least 384, so a stored width of 200
                    ' restores as 384.
                    Regs = New Regex("(?<=width:)\d+")
                    If Regs.IsMatch(content) Then
                        h = Regs.Match(content).Value
                        If h < 384 Then h = 384
                        Me.Width = h
                    Else
                        h = Me.Width
                    End If
                    ' The duration is capped at 60000 ms. There is no lower clamp, but values of
                    ' 100 or less disable the open/close animations.
                    Regs = New Regex("(?<=loadorclosetime:)\d+")
                    If Regs.IsMatch(content) Then
                        LoadOrCloseTime = Regs.Match(content).Value
                        If LoadOrCloseTime > 60000 Then LoadOrCloseTime = 60000
                    End If
                    Regs = New Regex("(?<=height:)\d+")
                    If Regs.IsMatch(content) Then
                        H1 = Regs.Match(content).Value
                        If H1 < 384 Then H1 = 384
                        Me.Height = H1
                    Else
                        H1 = Me.Height
                    End If
                    Regs = New Regex("(?<=fontcolor:).+")
                    If Regs.IsMatch(content) Then
                        RichTextBox_math1.ForeColor = Color.FromArgb(Regs.Match(content).Value)
                        ' One foreground colour is shared by both text boxes and both list boxes.
                        RichTextBox_express.ForeColor = RichTextBox_math1.ForeColor
                        ListBox1.ForeColor = RichTextBox_math1.ForeColor
                        ListBox2.ForeColor = RichTextBox_math1.ForeColor
                    End If
                    Regs = New Regex("(?<=highlightcolor:).+")
                    If Regs.IsMatch(content) Then HighlightF = Color.FromArgb(Regs.Match(content).Value)
                    Regs = New Regex("(?<=highlightncolor:).+")
                    If Regs.IsMatch(content) Then HighlightN = Color.FromArgb(Regs.Match(content).Value)
                    Regs = New Regex("(?<=highlightccolor:).+")
                    If Regs.IsMatch(content) Then HighlightC = Color.FromArgb(Regs.Match(content).Value)
                    Regs = New Regex("\bishighlightf:0\b")
                    If Regs.IsMatch(content) Then IsHighlightF = False
                    Regs = New Regex("(?<=backgroundcolor:).+")
                    If Regs.IsMatch(content) Then
                        RichTextBox_math1.BackColor = Color.FromArgb(Regs.Match(content).Value)
                        RichTextBox_express.BackColor = RichTextBox_math1.BackColor
                        ListBox1.BackColor = RichTextBox_math1.BackColor
                        ListBox2.BackColor = RichTextBox_math1.BackColor
                    End If
                    Regs = New Regex("(?<=labelbackcolor:).+")
                    If Regs.IsMatch(content) Then
                        Label_Jiantou.BackColor = Color.FromArgb(Regs.Match(content).Value)
                        RichTextBox3.BackColor = Label_Jiantou.BackColor
                    End If
                    Regs = New Regex("(?<=labelforecolor:).+")
                    If Regs.IsMatch(content) Then Label_Jiantou.ForeColor = Color.FromArgb(Regs.Match(content).Value)
                    Regs = New Regex("(?<=applicationbackcolor:).+")
                    If Regs.IsMatch(content) Then SetApplicationBackColor(Color.FromArgb(Regs.Match(content).Value))
                    ' A size of 0, above 72 or missing falls back to 14. Only the integer digits
                    ' are captured, so a saved "fontsize:9.75" restores as 9.
                    Regs = New Regex("(?<=fontsize:)\d+")
                    Dim FontSize As Integer
                    If Regs.IsMatch(content) Then
                        FontSize = Regs.Match(content).Value
                        If FontSize = 0 Then
                            FontSize = 14
                        ElseIf FontSize > 72 Then
                            FontSize = 14
                        End If
                    Else
                        FontSize = 14
                    End If
                    ' Each style flag is a distinct bit and is added at most once, so += behaves
                    ' like Or; bold (1) plus italic (2) gives 3.
                    Dim FS As FontStyle = FontStyle.Regular
                    Regs = New Regex("\bfontbold:1\b")
                    If Regs.IsMatch(content) Then
                        FS += FontStyle.Bold
                    End If
                    Regs = New Regex("\bfontitalic:1\b")
                    If Regs.IsMatch(content) Then
                        FS += FontStyle.Italic
                    End If
                    Regs = New Regex("\bfontunderline:1\b")
                    If Regs.IsMatch(content) Then
                        FS += FontStyle.Underline
                    End If
                    Regs = New Regex("\bfontstrikeout:1\b")
                    If Regs.IsMatch(content) Then
                        FS += FontStyle.Strikeout
                    End If
                    ' Installed family names are normalised the same way as the file text, with
                    ' spaces removed and lowercase, and the trailing carriage return left by ".+"
                    ' is stripped from the stored name. If no family matches, the form's font
                    ' family is used. When the file has neither a family nor a style, the font is
                    ' left untouched and the stored size is ignored.
                    Regs = New Regex("(?<=fontfamily:).+")
                    If Regs.IsMatch(content) Then
                        Dim m As String = Regs.Match(content).Value.Replace(Chr(13), "")
                        Dim family As FontFamily = Me.Font.FontFamily
                        For Each fa As FontFamily In System.Drawing.FontFamily.Families   '所有字体
                            If fa.Name.Replace(" ", "").ToLower = m Then
                                family = fa
                                Exit For
                            End If
                        Next
                        Dim f As New Font(family, FontSize, FS)
                        SetFont(f)
                    ElseIf FS <> FontStyle.Regular Then
                        Dim f As New Font(RichTextBox_math1.Font.FontFamily.Name, FontSize, FS)
                        SetFont(f)
                    End If
                    ' When history is on, the paths become HistoryMatrix.sk and HistoryPlural.sk
                    ' in the application directory. mainname is reused to hold the HistoryMark
                    ' text, which is appended to both files.
                    Regs = New Regex("(?<=history:)\d")
                    If Regs.IsMatch(content) Then
                        If Regs.Match(content).Value = 1 Then
                            History = ApplicationDirectoryName
                            If My.Computer.FileSystem.DirectoryExists(History) = False Then My.Computer.FileSystem.CreateDirectory(History)
                            History &= "History"
                            HistoryPlural = History & "Plural.sk"
                            History &= "Matrix.sk"
                            mainname = HistoryMark()
                            If My.Computer.FileSystem.FileExists(History) Then
                                ' Files over 33554432 bytes (32 MiB) are deleted, so the append
                                ' below starts a fresh file.
                                If My.Computer.FileSystem.GetFileInfo(History).Length > 33554432 Then My.Computer.FileSystem.DeleteFile(History)
                            End If
                            If My.Computer.FileSystem.FileExists(HistoryPlural) Then
                                If My.Computer.FileSystem.GetFileInfo(HistoryPlural).Length > 33554432 Then My.Computer.FileSystem.DeleteFile(HistoryPlural)
                            End If
                            My.Computer.FileSystem.WriteAllText(History, mainname, True)
                            My.Computer.FileSystem.WriteAllText(HistoryPlural, mainname, True)
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
            ' Centring has to follow the size restore above, because it uses the final Width and
            ' Height.
            Left = (My.Computer.Screen.WorkingArea.Width - Width) \ 2
            Top = (My.Computer.Screen.WorkingArea.Height - Height) \ 2
            NotifyIcon1.Text = Me.Text
            ' Each "|"-separated row is one keypad row and each character is one button. The
            ' doubled quote is a single quote character, so the last row ends with quote, comma
            ' and space buttons.
            Dim str As String = "789abcdefghij=|456klmnopqrst|123uvwxyz()[]|0.+-*/%^"", "
            Dim btn1 As Button
            Dim v() As String = str.Split(CType("|", Char))
            Dim q1, n As Integer
            ' The loop bound assumes exactly four rows in the layout string.
            For q1 = 0 To 3
                n = v(q1).Length
                While n > 0
                    ' Mid is 1-based and n is decremented afterwards, so the character at position
                    ' n is placed at Left = (n-1)*30. For example, "7" lands at 0 and "8" at 30.
                    ' The 33-pixel buttons on a 30-pixel pitch overlap by 3 pixels.
                    str = Mid(v(q1), n, 1)
                    n -= 1
                    '动态生成按钮指令
                    btn1 = New Button  '动态按钮
                    btn1.Text = str
                    Panel_Key.Controls.Add(btn1) '在窗体中生成该按钮
                    btn1.Width = 33 '按钮宽度
                    btn1.Height = 33 '按钮高度
                    btn1.Left = n * 30 '按钮在父窗体中的水平位置
                    btn1.Top = q1 * 30 '按钮在父窗体中的垂直位置
                    btn1.FlatStyle = FlatStyle.Standard
                    btn1.UseVisualStyleBackColor = True
                    btn1.ForeColor = Color.Black
                    AddHandler btn1.Click, AddressOf ButtonClick '按钮单击事件
                End While
            Next
            ' content holds the lowercased ini text, or "" when there was no file. The keypad
            ' therefore stays visible only when "panel_key:1" is present.
            Regs = New Regex("\bpanel_key:1\b")
            If Regs.IsMatch(content) = False Then Panel_Key.Hide()
            '在线科学计算
            mainname = filedir & "OnlineCalculator.ini"  'ini文件名
            If My.Computer.FileSystem.FileExists(mainname) Then
                ' An entry is a name= line, a tip= line containing no "=", and a link= line, each
                ' separated by a single newline.
                Dim Regss As Regex = New Regex("(?i)name\=.+\ntip\=[^=]*\nlink\=.+")
                Dim Regss1 As Regex = New Regex("(?i)(?<=name\=).+")
                Dim RegssTip As Regex = New Regex("(?i)(?<=tip\=)[^=]*(?=\nlink\=)")
                Dim Oj As ToolStripItem
                Try
                    mainname = My.Computer.FileSystem.ReadAllText(mainname, Encoding.Default).Replace(" ", "")
                    mainname = RegReplace(mainname, "\n{2,}", vbCrLf)
                    For Each a As Match In Regss.Matches(mainname)
                        str = a.Value
                        content = Regss1.Match(str).Value
                        ' This drops the final character, which on CRLF text is the carriage
                        ' return captured by ".+".
                        content = Mid(content, 1, content.Length - 1)
                        ' Each entry is added to both menus with the same tooltip and the same
                        ' click handler.
                        Oj = ToolStripMenuItem3.DropDownItems.Add(content)
                        Oj.ToolTipText = RegssTip.Match(str).Value
                        AddHandler Oj.Click, AddressOf ToolStripMenuItemAdd_Click
                        Oj = 在线科学计算ToolStripMenuItem.DropDownItems.Add(content)
                        Oj.ToolTipText = RegssTip.Match(str).Value
                        AddHandler Oj.Click, AddressOf ToolStripMenuItemAdd_Click
                    Next
                Catch ex As Exception

                End Try
            End If
            mainname = filedir & "KeyWord.sk"
            If My.Computer.FileSystem.FileExists(mainname) Then
                ' Values in KeyWord.sk are enclosed in 【】 after their keys. A missing key makes
                ' Match return an empty Value, so the fields become "" rather than Nothing.
                mainname = My.Computer.FileSystem.ReadAllText(mainname, Encoding.Default)
                Regs = New Regex("(?i)(?<=Plurl_Key_Pop=【)[^】]+")
                FunctionPlurlName = Regs.Match(mainname).Value.Replace(vbCrLf, "")
                Regs = New Regex("(?i)(?<=Matrix_Key_Pop=【)[^】]+")
                FunctinoNameVar = Regs.Match(mainname).Value.Replace(vbCrLf, "")
                '运行代码
                Regs = New Regex("(?i)(?<=RunCode=【)[^】]+")
                RunCodeFunction = vbCrLf & Regs.Match(mainname).Value & vbCrLf
            End If
            ' This keeps FunctinoNameVar non-null when KeyWord.sk is absent. Otherwise
            ' FunctionName2 could return Nothing and the ToLower call in FunctionName would throw.
            If FunctinoNameVar Is Nothing Then FunctinoNameVar = ""
        End If
    End Sub
    ''' <summary>
    ''' 132 is WM_NCHITTEST. Turning HTCLIENT (1) into HTCAPTION (2) lets the user drag the window
    ''' from anywhere in its client area.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = 132 And m.Result = New System.IntPtr(1) Then m.Result = New System.IntPtr(2)
    End Sub
    ''' <summary>
    ''' Shows Obj and raises its opacity in 16 equal steps of OpacityValue/16. For example, with 800
    ''' ms each step sleeps 50 ms. At 100 ms or less the form is not shown here; only Opacity and
    ''' TopLevel are set.
    ''' </summary>
    Public Sub OpenForm(ByRef Obj As System.Windows.Forms.Form, ByRef OpacityValue As Double)
        If LoadOrCloseTime > 100 Then
            Obj.TopMost = Me.TopMost
            Dim Num1, LoadTime As Integer
            Dim Num As Integer = 16
            Dim O As Double = OpacityValue / Num
            LoadTime = LoadOrCloseTime \ Num
            Obj.Show()
            ' DoEvents keeps the UI repainting while the UI thread sleeps between steps.
            Application.DoEvents()
            Try
                For Num1 = 1 To Num
                    Obj.Opacity += O
                    Application.DoEvents()
                    Thread.Sleep(LoadTime)
                    Application.DoEvents()
                Next
            Catch ex As Exception
            End Try
        End If
        ' This final assignment removes accumulated rounding and also covers the non-animated
        ' path.
        Obj.Opacity = OpacityValue
        Obj.TopLevel = True
    End Sub
    '关闭窗体
    Public Sub CloseForm(ByRef Obj As System.Windows.Forms.Form, ByRef MinW As Integer, ByRef MinH As Integer)
        ' Fades Obj over 16 opacity steps and shrinks it 4 times per step, 64 ticks in all. The
        ' width loses two thirds unless that would go below MinW, in which case it shrinks only to
        ' MinW. MinH = -1 shrinks the height in proportion to the width. The form is not closed
        ' here.
        If LoadOrCloseTime > 100 Then
            Dim Num As Integer
            Dim Num1, Num2, Num3 As Integer
            Dim Rate As Double = 2 / 3
            Dim O As Double
            Dim DeltaTime As Integer
            Num3 = 16
            Num2 = 4
            Num = Num2 * Num3
            Dim SizeXY As Integer
            SizeXY = Obj.Width * Rate
            If Obj.Width - SizeXY < MinW Then
                If Obj.Width >= MinW Then
                    SizeXY = Obj.Width - MinW
                Else
                    SizeXY = 0
                End If
            End If
            ' Example: a form 600 by 400 with SizeXY 300 and MinH -1 gives Num1 = 400*300/600 =
            ' 200.
            If MinH = -1 Then
                Num1 = Obj.Height * 1.0 * SizeXY / Obj.Width
            Else
                Num1 = Obj.Height * Rate
                If Obj.Height - Num1 < MinH Then
                    If Obj.Height >= MinH Then
                        Num1 = Obj.Height - MinH
                    Else
                        Num1 = 0
                    End If
                End If
            End If
            ' Assigning to an Integer rounds the per-tick step, so 300/64 = 4.6875 becomes 5. With
            ' 640 ms, DeltaTime is 640\64 = 10 ms.
            SizeXY /= Num
            Num1 /= Num
            O = Obj.Opacity / Num3
            DeltaTime = LoadOrCloseTime \ Num
            Application.DoEvents()
            Try
                ' The inner loop reuses Num3 as its counter. The outer bound is evaluated once, so
                ' the outer loop still runs 16 times.
                For Num = 1 To Num3
                    Obj.Opacity -= O
                    For Num3 = 1 To Num2
                        Obj.Width -= SizeXY
                        Obj.Height -= Num1
                        Application.DoEvents()
                        Thread.Sleep(DeltaTime)
                        Application.DoEvents()
                    Next
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Fades Obj only, in 16 steps of Opacity/16, each lasting LoadOrCloseTime\16 ms, without
    ''' resizing or closing it.
    ''' </summary>
    Public Sub CloseForm2(ByRef Obj As System.Windows.Forms.Form)
        If LoadOrCloseTime > 100 Then
            Dim Num, Num3 As Integer
            Dim Rate As Double = 2 / 3
            Dim O As Double
            Dim DeltaTime As Integer
            Num3 = 16
            O = Obj.Opacity / Num3
            DeltaTime = LoadOrCloseTime \ Num3
            Application.DoEvents()
            Try
                For Num = 1 To Num3
                    Obj.Opacity -= O
                    Application.DoEvents()
                    Thread.Sleep(DeltaTime)
                    Application.DoEvents()
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' When IsUseCov is set, full-width characters are converted to their narrow forms; for
    ''' example, "１２" becomes "12". Otherwise the string is returned unchanged.
    ''' </summary>
    Public Function StrConvSK(ByVal s As String) As String
        If IsUseCov Then
            Return StrConv(s, VbStrConv.Narrow)
        Else
            Return s
        End If
    End Function
    ''' <summary>
    ''' PopIsTrue is set only for the duration of the append. The text goes on a new line when
    ''' IsDispConstant is set.
    ''' </summary>
    Public Sub DispContant(ByVal Contant As String)
        PopIsTrue = True
        If IsDispConstant Then
            RichTextBox_math1.AppendText(vbCrLf)
            ' With highlighting on and at most 10000 characters, the text is appended in the
            ' helper box, which holds a copy of the RTF. Only the lines between the old caret line
            ' and the new end line are then highlighted back into RichTextBox_math1.
            If IsHighlightF AndAlso Contant.Length <= 10000 Then
                RichTextBox_HighlightFunction.Rtf = RichTextBox_math1.Rtf
                Dim i1 As Integer
                i1 = RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_math1.SelectionStart)
                RichTextBox_HighlightFunction.AppendText(Contant)
                HighlitRichTextBox(RichTextBox_HighlightFunction, RichTextBox_math1, i1, RichTextBox_HighlightFunction.GetLineFromCharIndex(RichTextBox_HighlightFunction.SelectionStart))
                RichTextBox_math1.SelectionStart = RichTextBox_HighlightFunction.TextLength
            Else
                ' Resetting SelectionColor keeps the new text from inheriting the colour of
                ' previously highlighted text.
                RichTextBox_math1.SelectionColor = RichTextBox_math1.ForeColor
                RichTextBox_math1.AppendText(Contant)
            End If
        End If
        PopIsTrue = False
    End Sub
    ''' <summary>
    ''' 自定义函数
    ''' </summary>
    Private Function FunctionName(ByVal name_ As String) As Boolean
        Dim filedir As String = ApplicationDirectoryName & "DefineFunction\"  '指定路径
        If My.Computer.FileSystem.FileExists(filedir & "Matrix\" & name_ & ".txt") Then Return True
        If My.Computer.FileSystem.FileExists(filedir & "VBNET\" & name_ & ".txt") Then Return True
        If My.Computer.FileSystem.FileExists(filedir & "VBNET\" & name_ & ".vb") Then Return True '不区分大小写
        '如果上面三个都不是，则再查找关键字
        name_ = "|" & name_ & "|"
        Dim s As String = FunctionName2()
        If s.ToLower.IndexOf(name_) > -1 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' The list is rebuilt from the directories on every call. It starts with FunctinoNameVar and
    ''' appends each file's base name, spaces removed and lowercased, followed by "|"; "My Func.TXT"
    ''' becomes "myfunc|".
    ''' </summary>
    Private Function FunctionName2() As String
        Dim filedir As String = ApplicationDirectoryName & "DefineFunction\"  '指定路径
        Dim filesmi As String
        Dim i As Integer
        Dim filedir2 As String = filedir & "Matrix\"
        Dim functionname As String = FunctinoNameVar
        If My.Computer.FileSystem.DirectoryExists(filedir2) Then
            For Each f As String In My.Computer.FileSystem.GetFiles(filedir2)
                i = InStrRev(f, "\")
                filesmi = Mid(f, i + 1, f.Length - i).Replace(" ", "").ToLower
                If filesmi.EndsWith(".txt") Then
                    filesmi = Mid(filesmi, 1, filesmi.Length - 4)
                    functionname &= filesmi & "|"
                End If
            Next
        End If
        ' Both .txt and .vb files in the VBNET folder count, while the Matrix folder contributes
        ' only .txt files.
        filedir2 = filedir & "VBNET\"
        If My.Computer.FileSystem.DirectoryExists(filedir2) Then
            For Each f As String In My.Computer.FileSystem.GetFiles(filedir2)
                i = InStrRev(f, "\")
                filesmi = Mid(f, i + 1, f.Length - i).Replace(" ", "").ToLower
                If filesmi.EndsWith(".txt") Then
                    filesmi = Mid(filesmi, 1, filesmi.Length - 4)
                    functionname &= filesmi & "|"
                ElseIf filesmi.EndsWith(".vb") Then
                    filesmi = Mid(filesmi, 1, filesmi.Length - 3)
                    functionname &= filesmi & "|"
                End If
            Next
        End If
        Return functionname
    End Function
End Class
