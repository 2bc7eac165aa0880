''' <summary>
''' FormNumber's own commands and menus, typed into the matrix console or clicked.
''' </summary>
Public Class CommandTests

    ''' <summary>
    ''' The folder beside the program's assembly, shared with the running program: tests write user
    ''' functions into it and read history files from it.
    ''' </summary>
    Private Shared ReadOnly Calculator As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(plugin.FormNumber).Assembly.Location), "Calculator")

    <Fact>
    Public Sub StructuredMatricesAndEditing()
        Assert.Matches("\[ 8\.0+ +1\.0+ +6\.0+\s+3\.0+ +5\.0+ +7\.0+\s+4\.0+ +9\.0+ +2\.0+ \]", Run("mg=magic(3)"))
        ' sortcol prints the rows ordered by column 1 (8,3,4 becomes 3,4,8) without changing mg,
        ' as the next line shows.
        Assert.Matches("\[ 3\.0+ +5\.0+ +7\.0+\s+4\.0+ +9\.0+ +2\.0+\s+8\.0+ +1\.0+ +6\.0+ \]", Run("sortcol(mg,1)"))
        ' Row 2 of the unsorted mg, 3 5 7, is the one dropped.
        Assert.Matches("\[ 8\.0+ +1\.0+ +6\.0+\s+4\.0+ +9\.0+ +2\.0+ \]", Run("deleterow(mg,2)"))
        Run("mgr=[0.000015,1.2e20,2.5]")
        ' The fractional part goes, so 0.000015 becomes 0 and 2.5 becomes 2; 1.2e20 has no
        ' fraction and is printed in E form.
        Assert.Contains("[ 0.00000000000000    1.2000000000E+20    2.00000000000000 ]", Run("int(mgr)"))
        Run("mgd=[1,2,3;4,5,6]")
        ' The six values of the 2×3 mgd are laid out row by row into 3 rows of 2.
        Assert.Matches("\[ 1\.0+ +2\.0+\s+3\.0+ +4\.0+\s+5\.0+ +6\.0+ \]", Run("disp2(mgd,3,2)"))
    End Sub

    <Fact>
    Public Sub SessionSizeAndDie()
        Run("sz=[1,2,3;4,5,6]")
        Assert.Matches("\[ 2\.0+ +3\.0+ \]", Run("size(sz)"))
        Assert.Contains("sz:变量已经清除", Run("die(sz)"))
        ' The target ans holds a 3x3 matrix when the tick count is put into it.
        Run("magic(3)")
        Assert.Matches("ans =\s*\[ -?\d+\.0+ \]", Run("getstartuptime()"))
    End Sub

    <Fact>
    Public Sub ScriptGivenAsArgumentRunsAtStart()
        ' The script runs in a fresh mono process started with script.txt as its argument in this
        ' folder, so the bare file names in it resolve there.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "main.vb"), "Function Main() As String" & vbLf & "Return ""1""" & vbLf & "End Function")
        IO.File.WriteAllText(IO.Path.Combine(dir, "script.txt"), "getcode(saved.vb)" & vbCrLf & "sp """ & dir & "/main.vb""" & vbCrLf & "sr=runvbnetcode(sp)" & vbCrLf & "applicationexit()" & vbCrLf)
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & GetType(plugin.FormNumber).Assembly.Location & """ script.txt") With {.UseShellExecute = False, .WorkingDirectory = dir}
        Dim p As Diagnostics.Process = Diagnostics.Process.Start(start)
        ' The test waits at most a minute. A hung process is killed, and reading saved.vb below
        ' then fails if the file was never written.
        If Not p.WaitForExit(60000) Then p.Kill()
        ' Only the start of saved.vb is checked, after a leading U+FEFF byte-order mark is
        ' dropped.
        Assert.StartsWith("Function Main()", IO.File.ReadAllText(IO.Path.Combine(dir, "saved.vb")).TrimStart(ChrW(&HFEFF)))
    End Sub

    <Fact>
    Public Sub Quaternions()
        Run("qp=[0,1,0,0]")
        Run("qq=[0,0,1,0]")
        ' i·j = k, so [0,1,0,0]·[0,0,1,0] gives [0,0,0,1].
        Assert.Matches("\[ 0\.0+ +0\.0+ +0\.0+ +1\.0+ \]", Run("quaternionmul(qp,qq)"))
        Run("qw=[0.5,0.2,-0.3,0.4]")
        Assert.Contains("[ 1.12691773913733   -0.21007777124748    0.31511665687122   -0.42015554249496 ]", Run("quaternionacos(qw)"))
        ' A plain number is taken as a quaternion with a zero vector part, and asin(0.5) = π/6 =
        ' 0.5235987756.
        Assert.Contains("[ 0.52359877559829    0.00000000000000    0.00000000000000    0.00000000000000 ]", Run("quaternionasin(0.5)"))
        Assert.Contains("[ 0.00000000000000    0.00000000000000    0.00000000000000    0.00000000000000 ]", Run("quaternionsqrt(0)"))
        Assert.Contains("0不能取自然对数", Run("quaternionatanh(1)"))
    End Sub

    <Fact>
    Public Sub PrimesBitsCharacterCodesAndRegularExpressions()
        ' 91 = 7 × 13, and the message names the factor 7.
        Assert.Contains("非素数.因为其有一个质数:7", Run("isprime(91)"))
        ' Each character becomes its code in hexadecimal: a, b and c are 61, 62 and 63.
        Assert.Contains("""61,62,63""", Run("stringtoascii(abc)"))
        Run("hx ""61,62,63""")
        Assert.Contains("""abc""", Run("asciitostring(hx)"))
        Assert.Contains("""F""", Run("bgxor(ff,f0)"))
        Dim f As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(f, "abc 123 def 45")
        Run("rf """ & f & """")
        Run("re ""\d+""")
        ' Matches of \d+ come back numbered, one per line. CR is removed so that either line
        ' ending passes.
        Assert.Contains("1:123" & vbLf & "2:45", Run("regularexpressions(re,rf)").Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub ScriptingLoopAndToNumberRun()
        Run("la=1")
        Run("lc ""la=la*2""")
        ' The text in lc runs three times, so la goes 1, 2, 4, 8.
        Run("loop(lc,3)")
        Assert.Matches("\[ 8\.0+ \]", Run("la"))
        Run("tk=5")
        Run("tt ""tb=tk*2""")
        ' The command text in tt runs while tk is 5, and its own assignment tb = 10 is what the
        ' console prints.
        Assert.Matches("tb =\s*\[ 10\.0+ \]", Run("tonumberrun(tk,tt)"))
    End Sub

    <Fact>
    Public Sub UserFunctionsFromDefineFunction()
        ' The file names give the command names: a .txt under Matrix holds console lines, and one
        ' under VBNET holds a VB.NET function.
        Dim matrixFile As String = IO.Path.Combine(Calculator, "DefineFunction", "Matrix", "tflip.txt")
        Dim vbFile As String = IO.Path.Combine(Calculator, "DefineFunction", "VBNET", "thyp.txt")
        Dim vbMatrixFile As String = IO.Path.Combine(Calculator, "DefineFunction", "VBNET", "tneg.txt")
        Dim lfFile As String = IO.Path.Combine(Calculator, "DefineFunction", "Matrix", "tsq.txt")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(matrixFile))
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(vbFile))
        ' var=x names the argument, and the last line, tf, is what the command prints.
        IO.File.WriteAllText(matrixFile, "var=x" & vbCrLf & "tf=reverse(x)" & vbCrLf & "tf")
        ' Same layout, with LF line ends only and ending in an assignment to ans.
        IO.File.WriteAllText(lfFile, "var=x" & vbLf & "ans=x*x")
        IO.File.WriteAllText(vbFile, "Function THyp(a As Double, b As Double) As Double" & vbCrLf & "Return Math.Sqrt(a*a+b*b)" & vbCrLf & "End Function" & vbCrLf)
        ' A parameter declared m(,) As Double takes the matrix whole, and the returned array
        ' becomes the result.
        IO.File.WriteAllText(vbMatrixFile, "Function TNeg(m(,) As Double) As Double(,)" & vbCrLf & "m(0, 1) = -m(0, 1)" & vbCrLf & "Return m" & vbCrLf & "End Function" & vbCrLf)
        Try
            Run("ux=[1,2,3]")
            Assert.Matches("\[ 3\.0+ +2\.0+ +1\.0+ \]", Run("tflip(ux)"))
            Run("usq=[1,2;3,4]")
            ' x*x is the matrix product: [1,2;3,4]² = [7,10;15,22].
            Assert.Matches("\[ 7\.0+ +10\.0+\s+15\.0+ +22\.0+ \]", Run("tsq(usq)"))
            ' √(3² + 4²) = 5, and it is stored in ans because no target is given.
            Assert.Matches("ans =\s*\[ 5\.0+ \]", Run("thyp(3,4)"))
            ' Only element (0,1), the 2 of [1,2,3], changes sign.
            Assert.Matches("tn =\s*\[ 1\.0+ +-2\.0+ +3\.0+ \]", Run("tn=tneg(ux)"))
            ' A defined function's name is refused as a variable name.
            Assert.Contains("禁用的变量名称:tflip", Run("tflip=[1]"))
        Finally
            ' The files are deleted even when an assertion fails, so later tests do not find these
            ' commands.
            IO.File.Delete(matrixFile)
            IO.File.Delete(lfFile)
            IO.File.Delete(vbFile)
            IO.File.Delete(vbMatrixFile)
        End Try
    End Sub

    <Fact>
    Public Sub ConsoleMenus()
        Dim box As RichTextBox = Main.RichTextBox_math1
        ' Starting from an empty console makes the first 8 characters exactly the typed mv=[7,8].
        Main.清空ToolStripMenuItem10.PerformClick()
        Run("mv=[7,8]")
        box.Select(0, 8)
        Main.剪切ToolStripMenuItem10.PerformClick()
        Assert.DoesNotContain("mv=[7,8]", box.Text)
        ' After the cut the caret is at 0, so the paste puts the text back at the start.
        Main.粘贴ToolStripMenuItem10.PerformClick()
        Assert.StartsWith("mv=[7,8]", box.Text)
        Run("ms ""txt""")
        Main.显示全部变量ToolStripMenuItem.PerformClick()
        ' Variables are listed with ms before mv; a string is shown quoted and a matrix in
        ' brackets.
        Assert.Matches("ms = ""txt""[\s\S]*mv =\s*\[ 7\.0+ +8\.0+ \]", box.Text)
    End Sub

    <Fact>
    Public Sub HistoryIsRecordedShownAndCleared()
        Dim box As RichTextBox = Main.RichTextBox_math1
        Dim options As plugin.FormSet = plugin.My.MyProject.Forms.FormSet
        ' History recording is switched on here and off again in Finally, so other tests record
        ' none.
        options.CheckBox_History.Checked = True
        Try
            Run("hy=eye(1)")
            Run("hz=2*(1+1)")
            ' One Run writes one entry, so hz= is found exactly once in the matrix history.
            Assert.Single(Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(IO.Path.Combine(Calculator, "HistoryMatrix.sk")), "hz="))
            Main.查看ToolStripMenuItem.PerformClick()
            Assert.Contains("hy=eye(1)", box.Text)
            Assert.True(IO.File.Exists(IO.Path.Combine(Calculator, "HistoryPlural.sk")))
            Main.清空ToolStripMenuItem.PerformClick()
            Assert.DoesNotContain("hy=eye(1)", IO.File.ReadAllText(IO.Path.Combine(Calculator, "HistoryMatrix.sk")))
        Finally
            options.CheckBox_History.Checked = False
        End Try
    End Sub

    <Fact>
    Public Sub HelpOpensTheTopicsTheCodeNames()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(dir)
        Dim viewer As String = IO.Path.Combine(dir, "viewer")
        Dim topic As String = IO.Path.Combine(dir, "topic")
        ' The viewer is a shell script that writes its first argument, the topic address, into the
        ' topic file.
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & topic & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Dim shown = Function(action As Action) As String
                        IO.File.Delete(topic)
                        action()
                        ' Polls 100 times at 100 ms, giving a topic up to 10 seconds to appear.
                        For i As Integer = 1 To 100
                            If IO.File.Exists(topic) AndAlso IO.File.ReadAllText(topic) <> "" Then Exit For
                            Threading.Thread.Sleep(100)
                        Next
                        Return IO.File.ReadAllText(topic).Trim()
                    End Function
        ' A function named in help() opens its page in the matrix section's folder of help.chm.
        Assert.EndsWith("/Calculator/help.chm::/矩阵运算/inv.htm", shown(Sub() Run("help(inv)")))
        ' With nothing selected, the help menu item opens the section's own page.
        Main.RichTextBox_math1.SelectionLength = 0
        Assert.EndsWith("/Calculator/help.chm::/矩阵运算.html", shown(Sub() Main.ToolStripMenuItem10.PerformClick()))
        Dim express As RichTextBox = Main.RichTextBox_express
        Assert.EndsWith("/Calculator/help.chm::/算式解析/sin.htm", shown(Sub()
                                                                      express.AppendText(vbLf & "sin")
                                                                      ' In the complex console, a bare function name
                                                                      ' followed by Enter opens that function's page under
                                                                      ' the expression section.
                                                                      Main.RichTextBox_express_KeyDown(express, New KeyEventArgs(Keys.Enter))
                                                                  End Sub))
    End Sub

    <Fact>
    Public Sub PluginsInTheCalculatorFolderAreAddedAtStart()
        Dim paths As New List(Of String)
        For Each item As ToolStripItem In Main.Tool_Plugin.DropDownItems
            If item.Text = "示例插件" Then paths.Add(item.ToolTipText)
        Next
        ' The example plug-in must be added exactly once, with its tooltip holding the path of its
        ' .dll.
        Assert.EndsWith("ExamplePlugin.dll", Assert.Single(paths))
    End Sub

    <Fact>
    Public Sub ErrorPaths()
        Run("eb=[1.5,2.5]")
        Assert.Contains("Round函数只接受1-2个参数", Run("round(eb)"))
        ' Rounding to 16 decimals keeps 1.5 and 2.5 as they are.
        Assert.Matches("\[ 1\.50+ +2\.50+ \]", Run("round(eb,16)"))
        Assert.Contains("变量名称必须以字母开头:1a", Run("1a=[1,2]"))
        ' sk1 is refused as a name even though it starts with a letter.
        Assert.Contains("禁用的变量名称:sk1", Run("sk1=[1]"))
        Run("eg=[1,2,3;4,5,6]")
        ' eg has 3 columns, so column 4 is out of range.
        Assert.Contains("(1,4)索引超出矩阵eg的数组范围", Run("eg(1,4)"))
        Assert.Contains("文件丢失:Private.sym", Run("iloveyou"))
    End Sub
End Class
