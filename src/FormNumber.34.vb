' Tracks cursor state so the two rich text boxes can be resized by dragging, opens other forms,
' and turns user arguments into scripts for three numerical solvers: adaptive Runge-Kutta-Fehlberg
' and classic RK4 for systems of differential equations, and a particle-swarm search for solving
' nonlinear equation systems. Each solver resolves its arguments through GetSymMatrix or
' GetSymMatrix2, checks that the variable and value counts agree, and rewrites user variable names
' into indexed array names. It then builds blocks of script text and fills the @ placeholders of a
' .sym template read from ApplicationDirectoryName. The filled template goes to RunCode; a
' non-empty result is handed to RunComment3 under Name_, and an empty one is reported through
' DispContant.
Partial Public Class FormNumber
    Inherits Form

    ''' <summary>
    ''' A resize drag starts only when the form's cursor is already SizeAll; the press position
    ''' picks the axis and records the starting screen coordinate in CursorPoint.
    ''' </summary>
    Private Sub RichTextBox_MouseDown(sender As Object, e As MouseEventArgs) Handles RichTextBox_math1.MouseDown, RichTextBox_express.MouseDown
        If Cursor = Cursors.SizeAll Then
            Dim xPoint = sender.PointToClient(Cursor.Position) '获得鼠标相对于该控件的坐标点'
            ' A press within the last six pixels of the right edge resizes horizontally. For
            ' example, X 195 in a box 200 wide gives 202 > 200, so SizeWE; X 100 gives SizeNS.
            If xPoint.X + 7 > sender.Width Then
                ' Only the coordinate of the chosen axis is stored; the other field of CursorPoint
                ' keeps its previous value.
                CursorPoint.X = Cursor.Position.X
                Cursor = Cursors.SizeWE
            Else
                CursorPoint.Y = Cursor.Position.Y
                Cursor = Cursors.SizeNS
            End If
        End If
    End Sub

    Private Sub RichTextBox_MouseUp(sender As Object, e As MouseEventArgs) Handles RichTextBox_math1.MouseUp, RichTextBox_express.MouseUp
        ' The cursor is put back to SizeAll only if a resize drag had been started, so any other
        ' cursor state is left alone.
        If Cursor = Cursors.SizeNS Or Cursor = Cursors.SizeWE Then Cursor = Cursors.SizeAll
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        FormProgram.Show()
    End Sub

    ''' <summary>
    ''' The sender is a timer, and disposing it stops it, so each timer that reaches this handler
    ''' shows ObjForma once.
    ''' </summary>
    Private Sub TimerTick(sender As Object, e As EventArgs)
        ObjForma.Show()
        sender.Dispose()
    End Sub
    ''' <summary>
    ''' All arguments arrive as text. Step limits, tolerance and loop count are inserted into the
    ''' template as expressions rather than being evaluated here.
    ''' </summary>
    Public Sub DiffEquationRKF45(ByVal f As String, ByVal y As String, ByVal y0 As String, ByVal h0 As String, ByVal x0 As String, ByVal xn As String, ByVal x As String, ByVal MaxH As String, ByVal MinH As String, ByVal ErroT As String, ByVal LoopN As String, ByVal Name_ As String)
        Dim SymsRKF45File As String = ApplicationDirectoryName + "DiffequationRKF45.sym", str3, str4, str2, str, str6, str5, y_Names(), y0_Values(), f_Express() As String
        If My.Computer.FileSystem.FileExists(SymsRKF45File) Then
            y = GetSymMatrix(y)
            f = GetSymMatrix(f)
            y0 = GetSymMatrix(y0)
            h0 = GetSymMatrix(h0)
            x0 = GetSymMatrix(x0)
            xn = GetSymMatrix(xn)
            ' With no maximum step given, the maximum becomes the expression "h0*10" and the
            ' minimum becomes 0. For example, h0 = "0.1" gives "0.1*10".
            If MaxH = "" Then
                MaxH = h0 + "*10"
                MinH = "0"
            Else
                ' A given MaxH is wrapped in abs(...) so that the script uses its magnitude. A
                ' given MinH is inserted exactly as typed.
                MaxH = "abs(" + GetSymMatrix(MaxH) + ")"
                If MinH = "" Then
                    MinH = "0"
                End If
            End If
            ErroT = "abs(" + GetSymMatrix(ErroT) + ")"
            LoopN = GetSymMatrix(LoopN)
            f_Express = f.Split(",")
            y0_Values = y0.Split(",")
            y_Names = y.Split(",")
            ' There may be more unknowns than equations, but the count of initial values must
            ' equal the count of unknowns. Because of this, later loops over the equations can
            ' safely index y0_Values.
            If y_Names.Length < f_Express.Length Then
                DispContant("第二个参数的变量个数少于第一个参数方程的个数")
                Exit Sub
            ElseIf y_Names.Length <> y0_Values.Length Then
                DispContant("第二个参数的变量个数与第三个参数的变量个数不一致")
                Exit Sub
            End If
            Dim i, MM, fNN As Integer
            MM = y_Names.Length - 1
            ' \b limits matches to whole words, so y1 is not replaced inside y10. For example, y =
            ' "u,v" and f = "v,-u" turn f into "y(1),-y(0)".
            For i = 0 To MM
                f = RegReplace(f, "\b" + y_Names(i) + "\b", "y(" + i.ToString + ")")
            Next
            ' The user's independent variable is renamed to x, which is the name the template and
            ' the generated stage lines use.
            f = RegReplace(f, "\b" + x + "\b", "x")
            ' The split is done again because the earlier split was made before the renaming and
            ' holds the original names.
            f_Express = f.Split(",")
            fNN = f_Express.Length - 1
            For i = 0 To fNN
                f_Express(i) = Run_Function.GetShortFunctionExpress(f_Express(i))
            Next
            ' The @sa block sets every y(i) to its initial value. For each equation, it also sets
            ' row i, column 0 of ret and the working value w(i).
            str = ""
            For i = 0 To MM
                str += vbNewLine + "y(" + i.ToString + ")=" + y0_Values(i)
            Next
            For i = 0 To fNN
                str += vbNewLine + "ret(" + i.ToString + ",0)=" + y0_Values(i)
                str += vbNewLine + "w(" + i.ToString + ")=" + y0_Values(i)
            Next
            str2 = ""
            ' Stage slopes are stored as s(stage, equation). Each stage evaluates every equation
            ' with the current x and y.
            For i = 0 To fNN
                str2 += vbNewLine + "s(0," + i.ToString + ")=" + f_Express(i)
            Next
            str2 += vbNewLine + "h1=h/4"
            ' x is read from the row of ret whose index equals the equation count, which is the
            ' row after the last solution row. With two equations this is ret(2,n).
            str2 += vbNewLine + "x=ret(" + f_Express.Length.ToString + ",n)+h1"
            For i = 0 To fNN
                str2 += vbNewLine + "y(" + i.ToString + ")=w(" + i.ToString + ")+h1*s(0," + i.ToString + ")"
            Next
            For i = 0 To fNN
                str2 += vbNewLine + "s(1," + i.ToString + ")=" + f_Express(i)
            Next
            str3 = ""
            For i = 0 To fNN
                ' Stages 3 to 6 build y from w and the earlier slopes. h2 to h6 are never assigned
                ' in this method, and the alternating signs in the later blocks are fixed here.
                str3 += vbNewLine + "y(" + i.ToString + ")=w(" + i.ToString + ")+h2*s(0," + i.ToString + ")+h3*s(1," + i.ToString + ")"
            Next
            For i = 0 To fNN
                str3 += vbNewLine + "s(2," + i.ToString + ")=" + f_Express(i)
            Next
            str4 = ""
            For i = 0 To fNN
                str4 += vbNewLine + "y(" + i.ToString + ")=w(" + i.ToString + ")+h2*s(0," + i.ToString + ")-h3*s(1," + i.ToString + ")+h4*s(2," + i.ToString + ")"
            Next
            For i = 0 To fNN
                str4 += vbNewLine + "s(3," + i.ToString + ")=" + f_Express(i)
            Next
            str5 = ""
            For i = 0 To fNN
                str5 += vbNewLine + "y(" + i.ToString + ")=w(" + i.ToString + ")+h2*s(0," + i.ToString + ")-h3*s(1," + i.ToString + ")+h4*s(2," + i.ToString + ")-h5*s(3," + i.ToString + ")"
            Next
            For i = 0 To fNN
                str5 += vbNewLine + "s(4," + i.ToString + ")=" + f_Express(i)
            Next
            str6 = ""
            For i = 0 To fNN
                str6 += vbNewLine + "y(" + i.ToString + ")=w(" + i.ToString + ")-h2*s(0," + i.ToString + ")+h3*s(1," + i.ToString + ")-h4*s(2," + i.ToString + ")+h5*s(3," + i.ToString + ")-h6*s(4," + i.ToString + ")"
            Next
            For i = 0 To fNN
                str6 += vbNewLine + "s(5," + i.ToString + ")=" + f_Express(i)
            Next
            ' The template is read with the system default encoding. Each placeholder is then
            ' replaced case-insensitively.
            SymsRKF45File = My.Computer.FileSystem.ReadAllText(SymsRKF45File, System.Text.Encoding.Default)
            ' @minh and @maxh are replaced before @m. Doing @m first would consume the start of
            ' those two placeholders.
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@minh", MinH)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@maxh", MaxH)
            ' @n receives the highest equation index, @m the highest unknown index, and @dfn the
            ' equation count. For example, two equations over three unknowns give 1, 2 and 2.
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@n", fNN.ToString())
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@m", MM.ToString())
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@dfn", f_Express.Length.ToString())
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@x0", x0)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@xn", xn)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@h0", h0)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@sa", str)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@sb", str2)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@sc", str3)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@sd", str4)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@se", str5)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@sf", str6)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@loopn", LoopN)
            SymsRKF45File = RegReplace(SymsRKF45File, "(?i)@errot", ErroT)
            ' RunCode returning an empty string is treated as a failed run.
            SymsRKF45File = RunCode(SymsRKF45File)
            If SymsRKF45File <> "" Then
                RunComment3(SymsRKF45File, Name_)
            Else
                DispContant("运行失败，请仔细检查你的表达式是否有误")
            End If
        Else
            DispContant("文件丢失:" + SymsRKF45File)
        End If
    End Sub
    ''' <summary>
    ''' Works like DiffEquationRKF45, but with a fixed step count n instead of an error-controlled
    ''' step. Unlike that method, the independent variable name x is also resolved through
    ''' GetSymMatrix here.
    ''' </summary>
    Public Sub DiffEquationRK4(ByVal f As String, ByVal y As String, ByVal y0 As String, ByVal x0 As String, ByVal xn As String, ByVal n As String, ByVal x As String, ByVal Name_ As String)
        Dim i As Integer, f_s(), y_s(), y0_n(), SA, SB, SC, SD, SE As String
        Dim SymsFile As String = ApplicationDirectoryName + "DiffEquationRK4.sym"
        If My.Computer.FileSystem.FileExists(SymsFile) Then
            f = GetSymMatrix(f)
            y = GetSymMatrix(y)
            y0 = GetSymMatrix(y0)
            x0 = GetSymMatrix(x0)
            xn = GetSymMatrix(xn)
            n = GetSymMatrix(n)
            x = GetSymMatrix(x)
            y_s = y.Split(",")
            y0_n = y0.Split(",")
            ' Here only the counts of unknowns and initial values must match. The count of
            ' equations is checked after the renaming.
            If y_s.Length <> y0_n.Length Then
                DispContant("第2、3个参数不对应")
                Exit Sub
            End If
            '================== 将常数y1  y2  换成数组y(0)  y(1)的方式 ============================= 
            For i = 0 To y_s.Length - 1
                f = RegReplace(f, "\b" + y_s(i) + "\b", "y(" + i.ToString + ")")
            Next
            f = RegReplace(f, "\b" + x + "\b", "x")
            f_s = f.Split(",")
            ' Fewer equations than unknowns are allowed. Later loops index y0_n by equation, so
            ' equations must not outnumber initial values.
            If f_s.Length > y0_n.Length Then
                DispContant("第1个参数的表达式不能多于第2个参数变量名称个数")
                Exit Sub
            End If
            For i = 0 To f_s.Length - 1
                f_s(i) = Run_Function.GetShortFunctionExpress(f_s(i))
            Next
            ' @SA assigns every y(i) and seeds column 0 of xy for each equation only.
            SA = ""
            For i = 0 To y0_n.Length - 1
                SA += vbNewLine + "y(" + i.ToString + ")=" + y0_n(i)
            Next
            For i = 0 To f_s.Length - 1
                SA += vbNewLine + "xy(" + i.ToString + ",0)=" + y0_n(i)
            Next
            SB = "" 'K1
            ' Each of the four blocks fills one column of K, from 0 to 3, with all equations. Any
            ' change to y or x between the blocks must come from the template.
            For i = 0 To f_s.Length - 1
                SB += vbNewLine + "K(" + i.ToString + ",0)=" + f_s(i)
            Next
            SC = "" 'K2
            For i = 0 To f_s.Length - 1
                SC += vbNewLine + "K(" + i.ToString + ",1)=" + f_s(i)
            Next
            SD = ""
            For i = 0 To f_s.Length - 1
                SD += vbNewLine + "K(" + i.ToString + ",2)=" + f_s(i)
            Next
            SE = ""
            For i = 0 To f_s.Length - 1
                SE += vbNewLine + "K(" + i.ToString + ",3)=" + f_s(i)
            Next
            SymsFile = My.Computer.FileSystem.ReadAllText(SymsFile, System.Text.Encoding.Default)
            ' @fn and @yn receive counts rather than highest indexes, unlike the @n and @m
            ' placeholders in DiffEquationRKF45.
            SymsFile = RegReplace(SymsFile, "(?i)@fn", f_s.Length.ToString)
            SymsFile = RegReplace(SymsFile, "(?i)@yn", y0_n.Length.ToString)
            SymsFile = RegReplace(SymsFile, "(?i)@xn", xn)
            SymsFile = RegReplace(SymsFile, "(?i)@x0", x0)
            SymsFile = RegReplace(SymsFile, "(?i)@n", n)
            SymsFile = RegReplace(SymsFile, "(?i)@SA", SA)
            SymsFile = RegReplace(SymsFile, "(?i)@SB", SB)
            SymsFile = RegReplace(SymsFile, "(?i)@SC", SC)
            SymsFile = RegReplace(SymsFile, "(?i)@SD", SD)
            SymsFile = RegReplace(SymsFile, "(?i)@SE", SE)
            SymsFile = RunCode(SymsFile)
            If SymsFile <> "" Then
                RunComment3(SymsFile, Name_)
            Else
                DispContant("执行失败,请检查表达式是否有误!")
            End If
        Else
            DispContant("文件丢失:" + SymsFile)
        End If
    End Sub
    '############################符号矩阵########################
    '获得符号矩阵的值-----------------------------
    Public Function GetSymMatrix(ByVal x As String) As String
        ' A named symbolic value takes priority. A numeric matrix yields only its element (0,0),
        ' and an unknown name is returned unchanged as a literal expression.
        Dim i As Integer
        i = GetSymIndex(x)
        If i <> -1 Then
            Return SymsMath(1, i)
        Else
            i = GetMathIndex(x)
            If i <> -1 Then
                Return Math1(i).K1(0, 0).ToString
            Else
                Return x
            End If
        End If
    End Function

    ''' <summary>
    ''' Empty or unconvertible text becomes 0 instead of raising an error. For example, "abc" gives
    ''' 0. CDbl parses with the current culture.
    ''' </summary>
    Public Function GetDouble(ByVal f As String) As Double
        If f = "" Then
            Return 0
        End If
        Try
            GetDouble = CDbl(f)
        Catch ex As Exception
            GetDouble = 0
        End Try
    End Function
    ''' <summary>
    ''' Unlike GetSymMatrix, this method checks numeric matrices first and returns every element.
    ''' The values are flattened row by row and separated by commas.
    ''' </summary>
    Public Function GetSymMatrix2(ByVal x As String) As String
        Dim N1, M1, i, j, gg As Integer
        gg = GetMathIndex(x)
        If gg <> -1 Then
            M1 = Math1(gg).m - 1
            ' The column count is derived from the total element count divided by the row count.
            ' For example, 6 elements over 2 rows gives N1 = 2.
            N1 = (Math1(gg).K1.Length \ Math1(gg).m) - 1
            x = ""
            ' All rows except the last are written with a trailing comma. The last row is written
            ' separately so that no comma ends the string. For example, [[1,2],[3,4]] gives
            ' "1,2,3,4".
            For i = 0 To M1 - 1
                For j = 0 To N1
                    x += Math1(gg).K1(i, j).ToString + ","
                Next
            Next
            For j = 0 To N1 - 1
                x += Math1(gg).K1(M1, j).ToString + ","
            Next
            x += Math1(gg).K1(M1, N1).ToString
            Return x
        End If
        gg = GetSymIndex(x)
        If gg <> -1 Then
            Return Me.SymsMath(1, gg)
        End If
        Return x
    End Function
    ''' <summary>
    ''' Solves f = 0 by minimising the sum of the squared residuals. Is2 only chooses which template
    ''' is used.
    ''' </summary>
    Public Sub nlinSolvePSO(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal v_Max As String, ByVal v_min As String, ByVal w_Max As String, ByVal w_Min As String, ByVal c1 As String, ByVal c2 As String, ByVal X2 As String, ByVal LoopN As String, ByVal Error0 As String, ByVal NBird As String, ByVal Randn As String, ByVal Name_ As String, ByRef Is2 As Boolean)
        ' From here on, Math1 is a local string, first holding the template path and later its
        ' text. This hides the member of the same name for the rest of the method.
        Dim Math1 As String = Me.ApplicationDirectoryName
        If Is2 Then
            Math1 += "nlinSolvePSO2.sym"
        Else
            Math1 += "nlinSolvePSO.sym"
        End If
        If My.Computer.FileSystem.FileExists(Math1) = False Then
            DispContant("文件丢失:" + Math1)
            Exit Sub
        End If
        f = GetSymMatrix(f)
        x = GetSymMatrix(x)
        ' GetSymMatrix2 is used so that a matrix given as the starting point supplies all of its
        ' elements, not just the first.
        x0 = GetSymMatrix2(x0)
        w_Max = GetSymMatrix(w_Max)
        w_Min = GetSymMatrix(w_Min)
        c1 = GetSymMatrix(c1)
        c2 = GetSymMatrix(c2)
        LoopN = GetSymMatrix(LoopN)
        Error0 = GetSymMatrix(Error0)
        NBird = GetSymMatrix(NBird)
        v_Max = GetSymMatrix(v_Max)
        v_min = GetSymMatrix(v_min)
        Randn = GetSymMatrix(Randn)
        X2 = GetSymMatrix(X2)
        ' With no seed given, the current tick count is used. Runs without a seed therefore differ
        ' from one another.
        If Randn = "" Then
            Randn = Environment.TickCount
        End If
        Dim mm, nn, fn As Integer
        Dim s_start, s_loop As String
        Dim s_max, s_min, s_cmax, s_cmin, Error1, s_c1, s_c2, ss, s_result As Double
        Dim LoopN1 As Integer
        Dim Nbird1 As Integer
        Dim Rand1 As Double
        Dim x_Names() As String = x.Split(",")
        Dim x0_Values() As String = x0.Split(","), x_Express() As String
        nn = x_Names.Length - 1
        ' An empty start gives each variable a random value in [0,100). A single value is copied
        ' to every variable. For example, x = "a,b,c" with x0 = "5" gives "5,5,5".
        If x0_Values.Length = 1 Then
            If x0_Values(0) = "" Then
                ReDim x0_Values(nn)
                Dim ro1 As New System.Random(Environment.TickCount)
                For mm = 0 To nn
                    x0_Values(mm) = (ro1.NextDouble * 100).ToString
                Next
            ElseIf nn <> 0 Then
                ReDim Preserve x0_Values(nn)
                For mm = 1 To nn
                    x0_Values(mm) = x0_Values(0)
                Next
            End If
        ElseIf x0_Values.Length <> nn + 1 Then
            DispContant("第2、3个参数不对应")
            Exit Sub
        End If
        '设置变量名称-----------------------------
        For mm = 0 To nn
            ' Variables become sk_x(i) so that the template can treat them as one vector.
            f = RegReplace(f, "\b" + x_Names(mm) + "\b", "sk_x(" + mm.ToString + ")")
        Next
        x_Express = f.Split(",")
        fn = x_Express.Length - 1
        '-----------------------------
        s_max = GetDouble(v_Max)
        s_min = GetDouble(v_min)
        ' The velocity bounds are swapped if given in reverse order, so s_min never exceeds s_max.
        If s_min > s_max Then
            ss = s_min
            s_min = s_max
            s_max = ss
        End If
        s_cmax = GetDouble(w_Max)
        s_cmin = GetDouble(w_Min)
        s_c1 = GetDouble(c1)
        s_c2 = GetDouble(c2)
        Error1 = Math.Abs(GetDouble(Error0))
        ' The absolute values are converted to Integer, which uses banker's rounding. For example,
        ' "-2.5" gives 2 and "3.5" gives 4.
        LoopN1 = Math.Abs(GetDouble(LoopN))
        Nbird1 = Math.Abs(GetDouble(NBird))
        Rand1 = Math.Abs(GetDouble(Randn))
        s_result = GetDouble(X2)
        '将函数表达式替换成SYMS函数
        For mm = 0 To fn
            x_Express(mm) = Run_Function.GetShortFunctionExpress(x_Express(mm))
        Next
        s_start = ""
        For mm = 0 To nn
            s_start += vbNewLine + "sk_x(" + mm.ToString + ")=" + x0_Values(mm)
        Next
        ' The start block evaluates each residual at the initial point and accumulates its square
        ' into sk_error. For example, f = "a-1,b-2" at (1,1) adds 0 and 1.
        For mm = 0 To fn
            s_start += vbNewLine + "sk_temp=" + x_Express(mm)
            s_start += vbNewLine + "sk_error+=sk_temp*sk_temp"
        Next
        s_loop = ""
        ' The loop block performs the same squared-residual sum into sk_temp for each candidate
        ' point.
        For mm = 0 To fn
            s_loop += vbNewLine + "sk_temp2=" + x_Express(mm)
            s_loop += vbNewLine + "sk_temp+=sk_temp2^2"
        Next
        Math1 = My.Computer.FileSystem.ReadAllText(Math1, System.Text.Encoding.Default)
        ' Numeric placeholders are filled with values that were already parsed and normalised
        ' above, not with the raw argument text.
        Math1 = Me.RegReplace(Math1, "(?i)@xn", nn.ToString)
        Math1 = Me.RegReplace(Math1, "(?i)@v_max", s_max.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@v_min", s_min.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@Error", Error1.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@c1", s_c1.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@c2", s_c2.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@LoopN", LoopN1.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@w_max", s_cmax.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@w_min", s_cmin.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@Nbird", Nbird1.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@Rand", Rand1.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@x2", s_result.ToString())
        Math1 = Me.RegReplace(Math1, "(?i)@SA", s_start)
        Math1 = Me.RegReplace(Math1, "(?i)@SB", s_loop)
        ' The @SF placeholder is cleared so that no marker remains in the script passed to
        ' RunCode.
        Math1 = Me.RegReplace(Math1, "(?i)@SF", "")
        Math1 = RunCode(Math1)
        If Math1 <> "" Then
            RunComment3(Math1, Name_)
        Else
            DispContant("计算出错")
        End If
    End Sub
End Class
