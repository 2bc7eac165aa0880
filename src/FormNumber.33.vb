' Carries out numeric commands for the form's script interpreter. Most of them resolve their
' arguments through the symbol table (GetSymIndex/SymsMath, GetSymMatrix) and the matrix store
' Math1. They then either compute directly or fill @-placeholders in a script template from the
' application directory and pass it to RunCode. Matrix results go to the Math1 slot that MathIndex
' returns for the target name and are echoed with 显示矩阵, while messages and errors go through
' DispContant. Plots are built as FormPlot or FormPlot3D and handed to TimerTick through ObjForma
' by a 24 ms timer. Two mouse handlers let the user resize the form by dragging near a text box's
' right or bottom edge.
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 隐函数作图
    ''' </summary>
    ''' <param name="f">表达式</param>
    ''' <param name="Type_">2维隐函数或3维隐函数</param>
    Private Sub ImplicitFunction(ByRef f As String, ByVal x_Start0 As String, ByVal x_End0 As String, ByVal nx0 As String, ByVal y_Start0 As String, ByVal y_End0 As String, ByVal ny0 As String, ByVal z_start0 As String, ByVal Z_end0 As String, ByVal nz0 As String, ByVal Deep_ As String, ByVal Type_ As Short)

        Dim n, i As Integer
        Dim Math_msg(), Math_msg2() As String
        ' A name that matches a stored symbol is replaced by that symbol's text; because f is
        ' ByRef, the caller's variable changes too.
        Dim I_ As Integer = GetSymIndex(f)
        If I_ <> -1 Then
            f = SymsMath(1, I_)
        End If

        ' Any failed conversion in the Try below reports the exception message and stops before
        ' any range check runs.
        Dim x_Start, x_End, y_Start, y_End, z_start, Z_end As Double, nx, ny, nz As Integer
        Try
            x_Start = CDbl(x_Start0)
            x_End = CDbl(x_End0)
            nx = CInt(nx0)

            ' Only nx is raised to a minimum of 2 points. Blank y and z bounds and counts fall
            ' back to the x values below, so entering just the x range gives a square or cubic
            ' grid.
            If nx < 2 Then
                nx = 2
            End If
            If y_Start0 = "" Then
                y_Start = x_Start
            Else
                y_Start = CDbl(y_Start0)
            End If
            If y_End0 = "" Then
                y_End = x_End
            Else
                y_End = CDbl(y_End0)
            End If

            If ny0 = "" Then
                ny = nx
            Else
                ' Assigning the Double to the Integer ny rounds it to a whole number; nz below is
                ' converted the same way.
                ny = CDbl(ny0)
            End If

            If z_start0 = "" Then
                z_start = x_Start
            Else
                z_start = CDbl(z_start0)
            End If

            If Z_end0 = "" Then
                Z_end = x_End
            Else
                Z_end = CDbl(Z_end0)
            End If

            If nz0 = "" Then
                nz = nx
            Else
                nz = CDbl(nz0)
            End If

        Catch ex As Exception
            DispContant("Error:" & ex.Message)
            Exit Sub
        End Try

        ' Zero-width intervals are rejected before any swap; the z interval is only checked in the
        ' 3D path, after the 2D branch has returned.
        If x_Start = x_End Then
            DispContant("x轴区间太小")
            Exit Sub
        End If

        If y_Start = y_End Then
            DispContant("y轴区间太小")
            Exit Sub
        End If


        ' Reversed bounds are swapped so that start is below end; for example, x from 5 to -5
        ' becomes -5 to 5.
        If x_Start > x_End Then
            Dim temp As Double
            temp = x_Start
            x_Start = x_End
            x_End = temp
        End If

        If y_Start > y_End Then
            Dim temp As Double
            temp = y_Start
            y_Start = y_End
            y_End = temp
        End If

        i = -1
        n = 999

        ' Type_ 2 selects the 2D template; any other value falls through to the 3D path below.
        If (Type_ = 2) Then


            ' The template is plain text whose @-placeholders receive the expression, grid counts
            ' and interval ends before RunCode evaluates it.
            Dim script_file As String = ApplicationDirectoryName + "Implicit2.sk"
            If My.Computer.FileSystem.FileExists(script_file) Then
                script_file = My.Computer.FileSystem.ReadAllText(script_file, System.Text.Encoding.Default)
                script_file = RegReplace(script_file, "@f", f)
                script_file = RegReplace(script_file, "@xm", nx.ToString)
                script_file = RegReplace(script_file, "@yn", ny.ToString)
                script_file = RegReplace(script_file, "@x_up", x_End.ToString)
                script_file = RegReplace(script_file, "@x_down", x_Start.ToString)
                script_file = RegReplace(script_file, "@y_up", y_End.ToString)
                script_file = RegReplace(script_file, "@y_down", y_Start.ToString)
                ' RunCode returns an empty string on failure and "." when the result cannot be
                ' drawn. Otherwise the text holds x values and y values separated by a semicolon,
                ' each as a comma-separated list.
                script_file = RunCode(script_file)
                If script_file = "" Then
                    DispContant("运算出错")
                    Exit Sub
                ElseIf script_file = "." Then
                    DispContant("无法绘制图形,您可以尝试更改区间大小")
                    Exit Sub
                End If

                Math_msg = script_file.Split(";")
                Math_msg2 = Math_msg(0).Split(",")
                Dim Math_x() As Matrix, Math_y() As Matrix
                Dim Math_XY As Matrix

                ReDim Math_x(0), Math_y(0)

                ' nx becomes the last index to read, which skips the final token. For example,
                ' "1,2,3," splits into 4 tokens, nx = 2, and three values are read. The y list is
                ' read with the same count, so it must have at least as many values.
                nx = Math_msg2.Length - 2
                Math_XY = New Matrix
                ReDim Math_XY.K1(0, nx)

                For i = 0 To nx
                    Math_XY.K1(0, i) = CDbl(Math_msg2(i))
                Next
                Math_x(0) = Math_XY
                Math_msg2 = Math_msg(1).Split(",")
                Math_XY = New Matrix
                ReDim Math_XY.K1(0, nx)
                For i = 0 To nx
                    Math_XY.K1(0, i) = CDbl(Math_msg2(i))
                Next
                Dim Form1 As New FormPlot
                Math_y(0) = Math_XY


                ' m is the row count, so each coordinate list is stored as a one-row matrix.
                Math_x(0).m = 1
                Math_y(0).m = 1

                Form1.Matrix_x = Math_x
                Form1.Matrix_y = Math_y

                Form1.IsPlotLine = True
                Form1.IsImplicitFunction = True
                ' The plot form is not shown here; it is stored in ObjForma, and a 24 ms timer
                ' hands it on to TimerTick.
                Dim b As Timer = New Timer()
                b.Interval = 24
                ObjForma = Form1
                AddHandler b.Tick, New EventHandler(AddressOf TimerTick)
                b.Enabled = True
            Else
                MessageBox.Show("文件丢失:" + script_file)

            End If
            Exit Sub
        End If


        'Z

        If z_start = Z_end Then
            DispContant("z轴区间太小")
            Exit Sub
        End If

        If z_start > Z_end Then
            Dim temp As Double
            temp = z_start
            z_start = Z_end
            Z_end = temp
        End If

        Dim jingdu As Integer

        ' Deep_ is converted implicitly. A non-numeric value leaves jingdu at 0, and negatives are
        ' raised to 0; the result fills the @N placeholder.
        Try
            jingdu = Deep_
            If jingdu < 0 Then jingdu = 0

        Catch ex As Exception
        End Try

        Dim script_file3 As String = ApplicationDirectoryName + "Implicit3.sk"
        If My.Computer.FileSystem.FileExists(script_file3) Then
            script_file3 = My.Computer.FileSystem.ReadAllText(script_file3, System.Text.Encoding.Default)

            script_file3 = RegReplace(script_file3, "@f", f)
            script_file3 = RegReplace(script_file3, "@x_n", nx.ToString)
            script_file3 = RegReplace(script_file3, "@y_n", ny.ToString)
            script_file3 = RegReplace(script_file3, "@z_n", nz.ToString)
            script_file3 = RegReplace(script_file3, "@x_start", x_Start.ToString)
            script_file3 = RegReplace(script_file3, "@x_end", x_End.ToString)
            script_file3 = RegReplace(script_file3, "@y_start", y_Start.ToString)
            script_file3 = RegReplace(script_file3, "@y_end", y_End.ToString)
            script_file3 = RegReplace(script_file3, "@z_start", z_start.ToString)
            script_file3 = RegReplace(script_file3, "@z_end", Z_end.ToString)

            script_file3 = RegReplace(script_file3, "@N", jingdu.ToString)

            ' In 3D a non-empty result is the path of a file holding the points, which is read and
            ' then deleted. f is reused to hold that path, so the caller's variable ends up with
            ' it.
            script_file3 = RunCode(script_file3)

            If script_file3 = "" Then
                DispContant("运算出错")
                Exit Sub
            ElseIf script_file3 = "." Then
                DispContant("无法绘制图形,您可以尝试更改区间大小")
                Exit Sub
            End If

            f = script_file3
            script_file3 = My.Computer.FileSystem.ReadAllText(f, System.Text.Encoding.Default)

            My.Computer.FileSystem.DeleteFile(f)


            ' Each semicolon-separated record must be "x,y,z". Record n becomes column n of three
            ' one-row matrices, so a file with 4 records gives three 1x4 matrices.
            Math_msg = script_file3.Split((";"))
            Dim Math_msg3(2) As String

            Dim n1 As Integer = Math_msg.Length - 1

            Dim Math_X As New Matrix
            Dim Math_Y As New Matrix
            Dim Math_Z As New Matrix
            Math_X.m = 1
            Math_Y.m = 1
            Math_Z.m = 1

            ReDim Math_X.K1(0, n1)
            ReDim Math_Y.K1(0, n1)
            ReDim Math_Z.K1(0, n1)

            For n = 0 To Math_msg.Length - 1
                Math_msg2 = Math_msg(n).Split(",")
                Math_X.K1(0, n) = CDbl(Math_msg2(0))
                Math_Y.K1(0, n) = CDbl(Math_msg2(1))
                Math_Z.K1(0, n) = CDbl(Math_msg2(2))
            Next
            ' Only slot 0 of the 3D plot form's coordinate arrays is filled.
            Dim Form1 As New FormPlot3D
            Form1.Matrix_X(0) = Math_X
            Form1.Matrix_Y(0) = Math_Y
            Form1.Matrix_Z(0) = Math_Z
            Form1.IsPlotImplicit = True
            Dim b As Timer = New Timer()
            b.Interval = 24
            ObjForma = Form1
            AddHandler b.Tick, New EventHandler(AddressOf TimerTick)
            b.Enabled = True
        Else
            MessageBox.Show("文件丢失:" + script_file3)

        End If
    End Sub

    ''' <summary>
    ''' //龙贝格积分
    ''' </summary>
    ''' <param name="f">需要积分的函数表达式</param>
    ''' <param name="a">积分上限</param>
    ''' <param name="b">积分下限</param>
    ''' <param name="n2">迭代次数</param>
    ''' <param name="Name_">保存结果的变量</param>
    Private Sub Romberg(ByVal f As String, ByVal a As String, ByVal b As String, ByVal n2 As String, ByVal n As String, ByVal erro As String, ByVal x As String, ByVal name_ As String)
        Dim script_file As String
        Dim I_ As Integer = GetSymIndex(f)
        If I_ <> -1 Then
            f = SymsMath(1, I_)
        End If
        ' The integral is computed by filling the RombergInt.sym template and running it.
        ' RunCode's non-empty text result is stored under name_ through RunComment3, and an empty
        ' result is reported as an expression error.
        script_file = ApplicationDirectoryName + "RombergInt.sym"
        If My.Computer.FileSystem.FileExists(script_file) Then
            ' Every whole-word occurrence of the integration variable is renamed to x before the
            ' expression enters the template. For example, with x = "t" the expression "t*t+1"
            ' becomes "x*x+1".
            f = Run_Function.GetShortFunctionExpress(RegReplace(f, "\b" & x & "\b", "x"))
            script_file = My.Computer.FileSystem.ReadAllText(script_file, System.Text.Encoding.Default)
            ' @n2 is substituted before @n because the pattern @n also matches the start of @n2.
            script_file = RegReplace(script_file, "@n2", n2)
            script_file = RegReplace(script_file, "@n", n)
            script_file = RegReplace(script_file, "@f", f)
            script_file = RegReplace(script_file, "@a", a)
            script_file = RegReplace(script_file, "@b", b)
            script_file = RegReplace(script_file, "@error", erro)
            script_file = RunCode(script_file)
            If script_file <> "" Then
                RunComment3(script_file, name_)
            Else
                DispContant("请检查表达式是否有误")
            End If
        Else
            DispContant("文件丢失:" & script_file)
        End If
    End Sub
    ''' <summary>
    ''' 用第一个参数的数值替换代码中的同名符号后执行代码
    ''' </summary>
    ''' <param name="arry">第一个参数为数值符号,第二个参数为代码或代码文件</param>
    Private Sub ToNumberRun(ByVal arry() As String, ByVal Name_ As String)
        Dim I_ As Integer
        ' The first argument may be a symbol; its resolved value must convert to a Double, or the
        ' command stops.
        Dim tmp1 As String = GetSymMatrix(arry(0))
        Dim is_Number As Double
        Try
            is_Number = CDbl(tmp1)

        Catch ex As Exception
            DispContant("第一个参数不包含有效数字")
            Exit Sub
        End Try

        I_ = GetSymIndex(arry(1))

        If I_ <> -1 Then
            tmp1 = SymsMath(1, I_)
        Else
            tmp1 = arry(1)
        End If

        ' The second argument is treated as a file path when such a file exists, and otherwise as
        ' the code text itself.
        If My.Computer.FileSystem.FileExists(tmp1) Then
            tmp1 = My.Computer.FileSystem.ReadAllText(tmp1, System.Text.Encoding.Default)
        End If
        ' Whole-word occurrences of the first argument's name become its number, and @ becomes ;
        ' before running. For example, with k = 3, "y=k+1@z=k" runs as "y=3+1;z=3".
        tmp1 = RegReplace(tmp1, "\b" & arry(0) & "\b", is_Number.ToString)

        Me.RunMyCode_(tmp1.Replace("@", ";"), True, Nothing)
    End Sub

    ''' <summary>
    ''' 循环命令
    ''' </summary>
    Private Sub LoopRun(ByVal comment As String, ByVal n As String)
        n = GetSymMatrix(n)
        ' The count is converted to Integer, so zero, negative values or a count that rounds to 0
        ' skip the loop entirely.
        Dim i As Integer = GetDouble(n)
        If i > 0 Then

            Dim I_ As Integer = GetSymIndex(comment)
            If I_ <> -1 Then
                comment = SymsMath(1, I_)
            End If

            If My.Computer.FileSystem.FileExists(comment) Then
                comment = My.Computer.FileSystem.ReadAllText(comment, System.Text.Encoding.Default)
            End If

            ' The code text is resolved once (symbol, then file, then @ to ;), and the same text
            ' is run i times.
            comment = comment.Replace("@", ";")
            While i > 0
                i -= 1
                n = comment
                Me.RunMyCode_(comment, True, Nothing)
            End While
        End If
    End Sub

    ''' <summary>
    ''' 获取时间
    ''' </summary>
    Private Sub GetTime(ByVal Name_ As String)
        Dim Math_index As Integer = MathIndex(Name_)
        Math1(Math_index).K1 = New Double(0, 0) {}
        ' Environment.TickCount counts milliseconds since system start, so subtracting two stored
        ' readings gives elapsed milliseconds; the count wraps after about 24.9 days.
        Math1(Math_index).K1(0, 0) = Environment.TickCount
        Math1(Math_index).m = 1
        显示矩阵(Math1(Math_index).K1, 1, Math_index)
    End Sub

    ''' <summary>
    ''' 读写图
    ''' </summary>
    ''' <param name="ImageMatrix">矩阵变量名称</param>
    ''' <param name="FilePath">文件路径</param>
    ''' <param name="name_">保存到的矩阵变量</param>
    Public Sub ImageReadWrite(ByVal ImageMatrix As String, ByVal FilePath As String, ByVal name_ As String)
        Dim I_ As Integer = GetSymIndex(FilePath)
        If I_ <> -1 Then
            FilePath = SymsMath(1, I_)
        End If
        ' A non-empty name_ selects read mode (image file into a matrix), and an empty name_
        ' selects write mode (matrix ImageMatrix into an image file).
        If name_ <> "" Then
            Dim image_class As Bitmap

            ' A missing file opens a picker, and cancelling it stops the command without changing
            ' any matrix.
            If Not My.Computer.FileSystem.FileExists(FilePath) Then
                Dim opf As New OpenFileDialog
                opf.Filter = "*.png;*.jpeg;*.jpg;*.bmp;*.tiff;*.emf;*.exif;*.Gif;*.icon;*.wmf;*.MemoryBmp|*.png;*.jpeg;*.jpg;*.bmp;*.tiff;*.emf;*.exif;*.gif;*.icon;*.wmf;*.MemoryBmp|*.*|*.*"
                If opf.ShowDialog <> DialogResult.OK Then Exit Sub
                FilePath = opf.FileName
            End If

            Try
                ' Any load failure, including a file that is not an image, is reported and stops
                ' the command.
                image_class = Bitmap.FromFile(FilePath)
            Catch ex As Exception
                DispContant("无法识别的图片文件:" + FilePath)
                Exit Sub
            End Try



            Dim j As Integer

            Dim M_ As Integer = image_class.Height - 1
            Dim N_ As Integer = image_class.Width - 1

            Dim Math_index As Integer = MathIndex(name_)

            Dim Math_M As Matrix = Math1(Math_index)
            Math_M.m = M_ + 1
            ' Rows follow the image height and columns its width, so pixel (x, y) is stored at
            ' K1(y, x) as its signed 32-bit ARGB value. For example, an opaque white pixel reads
            ' as -1.
            ReDim Math_M.K1(M_, N_)
            For I_ = 0 To M_

                For j = 0 To N_
                    Math_M.K1(I_, j) = image_class.GetPixel(j, I_).ToArgb
                Next
            Next
            ' Disposing releases the lock that Bitmap.FromFile keeps on the file.
            image_class.Dispose()
            显示矩阵(Math_M.K1, Math_M.m, Math_index)
        Else
            Dim image_class As Bitmap

            Dim Math_index As Integer = GetMathIndex(ImageMatrix)
            If Math_index = -1 Then DispContant("第一个参数必须是矩阵变量") : Exit Sub
            ' For a new path, writability is probed by writing and deleting an empty file. If that
            ' fails, a save dialog asks for another path, and cancelling stops the command. An
            ' existing file skips the probe and is overwritten.
            If Not My.Computer.FileSystem.FileExists(FilePath) Then
                Try
                    My.Computer.FileSystem.WriteAllText(FilePath, "", False)
                    My.Computer.FileSystem.DeleteFile(FilePath)
                Catch ex As Exception
                    Dim opf As New SaveFileDialog
                    opf.Filter = "*.png|*.png|*.jpeg;*.jpg|*.jpeg|*.bmp|*.bmp|*.tiff|*.tiff|*.emf|*.emf|*.exif|*.exif|*.gif|*.gif|*.Icon|*.Icon|*.wmf|*.wmf|*.MemoryBmp|*.MemoryBmp"
                    If opf.ShowDialog = DialogResult.OK Then
                        FilePath = opf.FileName
                    Else
                        Exit Sub
                    End If
                End Try
            End If


            Dim Math_M As Matrix = Math1(Math_index)
            Dim j, M_, N_ As Integer
            M_ = Math_M.m - 1
            ' The column count is the element total divided by the row count m; for example, 12
            ' elements with m = 3 give 4 columns.
            N_ = (Math_M.K1.Length \ Math_M.m) - 1
            image_class = New Bitmap(N_ + 1, Math_M.m)

            For I_ = 0 To M_

                For j = 0 To N_
                    ' Each element is converted to Integer and then used as an ARGB colour.
                    Math_index = Math_M.K1(I_, j)

                    ' Only values from -16777216 to -1 pass, which as signed ARGB are exactly the
                    ' colours with alpha 255; for example, opaque red 0xFFFF0000 is -65536. The
                    ' first value outside that range stops the command with nothing saved.
                    If Math_index < &HFF000000 Or Math_index > -1 Then DispContant("矩阵变量的数据:" + Math_M.K1(I_, j).ToString + "超出范围-16777216到-1之间") : Exit Sub
                    image_class.SetPixel(j, I_, Color.FromArgb(Math_index))

                Next
            Next
            ' The format follows the file extension, compared case-insensitively. Any other
            ' extension, including .jpg and .jpeg, is saved as JPEG.
            If FilePath.ToLower.EndsWith(".png") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Png)
            ElseIf FilePath.ToLower.EndsWith(".tiff") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Tiff)
            ElseIf FilePath.ToLower.EndsWith(".bmp") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Bmp)
            ElseIf FilePath.ToLower.EndsWith(".emf") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Emf)
            ElseIf FilePath.ToLower.EndsWith(".exif") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Exif)
            ElseIf FilePath.ToLower.EndsWith(".gif") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Gif)
            ElseIf FilePath.ToLower.EndsWith(".icon") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Icon)
            ElseIf FilePath.ToLower.EndsWith(".wmf") Then
                image_class.Save(FilePath, Imaging.ImageFormat.Wmf)
            ElseIf FilePath.ToLower.EndsWith(".memorybmp") Then
                image_class.Save(FilePath, Imaging.ImageFormat.MemoryBmp)
            Else
                image_class.Save(FilePath, Imaging.ImageFormat.Jpeg)
            End If
            DispContant("已经生产图片文件:" + FilePath)

        End If
    End Sub


    ''' <summary>
    ''' Applies +, -, * or / (Type_ 1, 2, 3, or any other value) between a scalar and a scalar or a
    ''' matrix, element by element, and stores the result under Name_.
    ''' </summary>
    Public Sub Matrix_AddSubMulDiv(ByVal var1 As String, ByVal var2 As String, ByRef Name_ As String, ByRef Type_ As Short)
        Dim K1(0, 0) As Double
        Dim i, j As Integer
        Dim m, n As Integer
        Dim mat1, mat2 As Matrix
        mat1 = Nothing : mat2 = Nothing
        i = GetMathIndex(var1)
        Dim a As Double, b As Double
        If i <> -1 Then
            mat1 = Math1(i)
            ' A 1x1 matrix is treated as a plain number, so mat1 stays set only for a matrix with
            ' more than one element.
            If mat1.K1.Length = 1 Then
                a = mat1.K1(0, 0)
                mat1 = Nothing
            End If
        Else
            ' A name that is not a matrix variable must parse as a number, or the command stops.
            Try
                a = CDbl(var1)
            Catch ex As Exception
                DispContant("无法识别的变量:" & var1)
                Exit Sub
            End Try

        End If

        i = GetMathIndex(var2)
        If i <> -1 Then
            mat2 = Math1(i)
            If mat2.K1.Length = 1 Then
                b = mat2.K1(0, 0)
                mat2 = Nothing
            End If
        Else
            Try
                b = CDbl(var2)
            Catch ex As Exception
                DispContant("无法识别的变量:" & var2)
                Exit Sub
            End Try

        End If

        ' With two scalars, m and n stay 0, so the result is stored as a 1x1 matrix.
        If mat1 Is Nothing Then
            If mat2 Is Nothing Then '两个都是数字
                If Type_ = 1 Then
                    K1(0, 0) = a + b
                ElseIf Type_ = 2 Then
                    K1(0, 0) = a - b
                ElseIf Type_ = 3 Then
                    K1(0, 0) = a * b
                Else
                    ' Double division by zero yields Infinity or NaN rather than raising an
                    ' exception.
                    K1(0, 0) = a / b
                End If
            Else
                ' For example, a = 10 with a 2x3 mat2 under Type_ 2 gives a 2x3 result where each
                ' element is 10 minus the matching element of mat2.
                m = mat2.m - 1
                n = (mat2.K1.Length \ mat2.m) - 1
                ReDim K1(m, n)
                If Type_ = 1 Then
                    For i = 0 To m
                        For j = 0 To n
                            K1(i, j) = a + mat2.K1(i, j)
                        Next
                    Next
                ElseIf Type_ = 2 Then
                    For i = 0 To m
                        For j = 0 To n
                            K1(i, j) = a - mat2.K1(i, j)
                        Next
                    Next
                ElseIf Type_ = 3 Then
                    For i = 0 To m
                        For j = 0 To n
                            K1(i, j) = a * mat2.K1(i, j)
                        Next
                    Next
                Else
                    For i = 0 To m
                        For j = 0 To n
                            K1(i, j) = a / mat2.K1(i, j)
                        Next
                    Next
                End If
            End If
        ElseIf mat2 Is Nothing Then '第一个是矩阵,第2个是数字
            m = mat1.m - 1
            n = (mat1.K1.Length \ mat1.m) - 1
            ReDim K1(m, n)
            If Type_ = 1 Then
                For i = 0 To m
                    For j = 0 To n
                        K1(i, j) = mat1.K1(i, j) + b
                    Next
                Next
            ElseIf Type_ = 2 Then
                For i = 0 To m
                    For j = 0 To n
                        K1(i, j) = mat1.K1(i, j) - b
                    Next
                Next
            ElseIf Type_ = 3 Then
                For i = 0 To m
                    For j = 0 To n
                        K1(i, j) = mat1.K1(i, j) * b
                    Next
                Next
            Else
                For i = 0 To m
                    For j = 0 To n
                        K1(i, j) = mat1.K1(i, j) / b
                    Next
                Next
            End If
        End If
        ' When both operands are matrices with more than one element, nothing is computed or
        ' stored.
        If mat1 IsNot Nothing AndAlso mat2 IsNot Nothing Then Exit Sub
        i = MathIndex(Name_)
        Math1(i).m = m + 1
        Math1(i).K1 = K1
        显示矩阵(K1, m + 1, i)

    End Sub

    ''' <summary>
    ''' 值的四舍五入
    ''' </summary>
    ''' <param name="ver">计算的数值</param>
    ''' <param name="n">小数点后位数</param>
    ''' <param name="Name_">保存到指定的变量</param>
    Public Sub Round(ByRef ver As String, ByVal n As String, ByRef Name_ As String)
        Dim M_, i, j, N_, I_ As Integer

        Dim Math_x As Matrix, K1(0, 0) As Double
        ' The digit count may be a symbol, whose value is resolved first.
        n = GetSymMatrix(n)

        Try
            ' The text is converted to Integer, and a non-numeric value reports an error. Values
            ' below 1 fall back to 6 places, and values above 15 are capped at 15.
            I_ = n
            If I_ < 1 Then I_ = 6 : GoTo skip
            ' Math.Round accepts at most 15 fractional digits, which this cap respects.
            If I_ > 15 Then I_ = 15
        Catch ex As Exception
            DispContant("第2个参数无法识别")
            Exit Sub
        End Try
skip:
        i = GetMathIndex(ver)
        ' A first argument that is not a variable must parse as a number; M_ then stays 0, so the
        ' result is 1x1.
        If i = -1 Then '说明不是矩阵
            Try
                K1(0, 0) = Math.Round(CDbl(ver), I_)
            Catch ex As Exception
                DispContant("第1个参数无法识别")
                Exit Sub
            End Try
        Else '是变量
            Math_x = Math1(i)
            M_ = Math_x.m - 1
            N_ = (Math_x.K1.Length \ Math_x.m) - 1
            ReDim K1(M_, N_)
            For i = 0 To M_
                For j = 0 To N_
                    ' Math.Round defaults to round-half-to-even; for example, 0.125 at 2 digits
                    ' gives 0.12 rather than 0.13.
                    K1(i, j) = Math.Round(Math_x.K1(i, j), I_)
                Next
            Next
        End If
        i = MathIndex(Name_)
        Math1(i).m = M_ + 1
        Math1(i).K1 = K1
        显示矩阵(K1, M_ + 1, i)
    End Sub


    Private Sub RichTextBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox_math1.MouseLeave, RichTextBox_express.MouseLeave
        ' Leaving either text box restores the default cursor, which also ends any drag-resize,
        ' since resizing depends on the cursor shape.
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub RichTextBox_MouseMove(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox_math1.MouseMove, RichTextBox_express.MouseMove
        Dim I_ As Integer
        ' While the cursor is SizeWE, horizontal movement since CursorPoint is added to the form
        ' width; for example, a width of 600 and a 20 px move to the right give 620.
        If Cursors.SizeWE = Me.Cursor Then
            I_ = Cursor.Position.X - CursorPoint.X
            I_ += Me.Width
            ' Widths of 384 or less are refused, and CursorPoint advances only when the size
            ' changes, so movement below the limit keeps accumulating.
            If I_ > 384 Then
                Me.Width = I_
                CursorPoint.X = (Cursor.Position.X)
            End If
            Exit Sub
        ElseIf Cursors.SizeNS = Me.Cursor Then
            I_ = Cursor.Position.Y - CursorPoint.Y
            I_ += Me.Height
            If I_ > 384 Then
                Me.Height = I_
                CursorPoint.Y = (Cursor.Position.Y)
            End If
            Exit Sub
        End If

        ' Within 7 pixels of the box's right or bottom edge the cursor becomes SizeAll, with the
        ' previous cursor kept in OldCursor. For example, a box width of 200 and a pointer at x
        ' 195 qualify, since 202 > 200.
        If (sender.PointToClient(Cursor.Position).X + 7) > sender.Width Then

            If Me.Cursor <> Cursors.SizeAll Then
                OldCursor = Me.Cursor
                Me.Cursor = Cursors.SizeAll
            End If
        ElseIf (sender.PointToClient(Cursor.Position).y + 7) > sender.Height Then
            If Me.Cursor <> Cursors.SizeAll Then
                OldCursor = Me.Cursor
                Me.Cursor = Cursors.SizeAll
            End If
        Else
            ' Elsewhere, any resize cursor is replaced by the saved OldCursor.
            If Me.Cursor = Cursors.SizeAll Or Me.Cursor = Cursors.SizeWE Or Me.Cursor = Cursors.SizeNS Then Me.Cursor = OldCursor
        End If

    End Sub

End Class
