' Turns text command arguments into numeric work and stores the results as named variables.
' Arguments are resolved against the shared Math1 matrix table through GetMathIndex (checked for
' -1, meaning "not a matrix variable") or against SymsMath string variables through GetSymIndex,
' and otherwise parsed as literal numbers. The numeric work is passed to Run_Function. Matrix
' results are written to the Math1 slot given by MathIndex(name_): m is set, then SetK is called,
' then 显示矩阵 displays it. Big-number string results go to SymsMath(1, SymIndex(name_)) and are
' shown by DispSyms. Every failure is reported through DispContant and ends the method early
' without storing anything.
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Actions Type1=1 Lagrange
    '''             2 Linear
    '''             3 Bezier curves
    '''             4 Hermite
    '''             5 Interpolation function VB code
    ''' </summary>
    ''' <param name="x">x array</param>
    ''' <param name="y">y array</param>
    ''' <param name="z">determine a array and a number and display number array.</param>
    ''' <param name="n0">Retreive number</param>
    Private Sub LagrangeInterp(ByVal x As String, ByVal y As String, ByVal z As String, ByVal n0 As String, ByRef Type1 As Int16, ByRef name_ As String)
        Dim indexTemp As Integer
        Dim x__(0, 0), y__(0, 0), Z__(0, 0) As Double
        Dim dimension_x, dimension_y, dimension_z As Integer
        Dim K1 As Integer
        ' x and y must both name existing matrix variables. z may be a matrix name, or a literal
        ' number that becomes a single-element array with dimension_z set to 1.
        indexTemp = GetMathIndex(x)
        If indexTemp = -1 Then
            DispContant("无法识别的矩阵变量:" & x)
            Exit Sub
        End If
        ' GetK fills the local array from the stored variable, and the variable's m value is kept
        ' alongside it. That value is later passed to the interpolation routines as the dimension.
        Math1(indexTemp).GetK(x__)
        dimension_x = Math1(indexTemp).m
        indexTemp = GetMathIndex(y)
        If indexTemp = -1 Then
            DispContant("无法识别的矩阵变量:" & y)
            Exit Sub
        End If
        Math1(indexTemp).GetK(y__)
        dimension_y = Math1(indexTemp).m
        indexTemp = GetMathIndex(z)
        If indexTemp = -1 Then
            Try
                Z__(0, 0) = CDbl(z)
                dimension_z = 1
            Catch ex As Exception
                DispContant("非矩阵和非数字变量:" & z)
                Exit Sub
            End Try
        Else
            Math1(indexTemp).GetK(Z__)
            dimension_z = Math1(indexTemp).m
        End If
        ' K1 is n0 converted with CInt. Input that cannot be converted, or any value below 1,
        ' falls back to 2. Example: n0 = "0.4" gives CInt 0, then CDbl 0.4 < 1, so K1 = 2; n0 = ""
        ' throws and also gives 2; n0 = "3" gives 3.
        Try
            K1 = CInt(n0)
            If CDbl(n0) < 1 Then
                K1 = 2
            End If
        Catch err As Exception
            K1 = 2
        End Try
        ' The two m values and the two total element counts must both match, so x and y pair up
        ' element by element.
        If dimension_x <> dimension_y Or x__.Length <> y__.Length Then
            DispContant("前2个矩阵参数的维数不一致")
            Exit Sub
        End If
        Dim A1(0, 0) As Double
        ' Types 1 to 3 return the new dimension of A1. For Lagrange and Bezier, a return of 0
        ' means failure. Hermite instead returns the array itself, with Nothing meaning failure.
        If Type1 = 1 Then
            'Lagrange
            dimension_z = Run_Function.Math_Matrix_LagrangeInterplation(x__, y__, dimension_x, dimension_y, Z__, dimension_z, A1)
            If dimension_z = 0 Then
                DispContant("插值失败<请仔细检查矩阵维数是否对应和矩阵数据必须不小于2个")
                Exit Sub
            End If
        ElseIf Type1 = 2 Then
            'Linear
            dimension_z = Run_Function.Math_Matrix_PiecewiseInterpolation(x__, y__, dimension_x, Z__, dimension_z, A1, 0.0000000001, K1)
        ElseIf Type1 = 3 Then
            'Bezier Curves
            dimension_z = Run_Function.Math_Matrix_BezierInterpolation(x__, y__, dimension_x, Z__, dimension_z, A1, 0.0000000001)
            If dimension_z = 0 Then
                DispContant("插值失败<请仔细检查你提供的插值数据是否有意义>")
                Exit Sub
            End If

        ElseIf Type1 = 4 Then
            'Hermite
            A1 = Run_Function.Math_Matrix_HermiteInterpolation(x__, y__, dimension_x, Z__, dimension_z)
            If A1 Is Nothing Then
                DispContant("插值失败<请仔细检查你提供的插值数据是否有意义>")
                Exit Sub
            End If
        ElseIf Type1 = 5 Then
            ' Type 5 produces source text instead of a matrix. The chosen file path is stored as
            ' the string value of name_, and the code is written to that file, overwriting any
            ' existing content. The default name joins year, month and day with underscores and no
            ' zero padding. Cancelling the dialog writes nothing, and Exit Sub skips the matrix
            ' store in every case.
            Dim Code As String = Run_Function.Math_Matrix_InterpolationFunctionCode(x__, y__, dimension_x, 0.0000000001, K1)
            Dim dlg_svae As New SaveFileDialog
            dlg_svae.Filter = "*.vb|*.vb|*.txt|*.txt"
            dlg_svae.FileName = Now.Year.ToString & "_" & Now.Month.ToString & "_" & Now.Day.ToString
            If dlg_svae.ShowDialog = Windows.Forms.DialogResult.OK Then
                indexTemp = SymIndex(name_)
                SymsMath(1, indexTemp) = dlg_svae.FileName
                My.Computer.FileSystem.WriteAllText(dlg_svae.FileName, Code, False)
                DispSyms(indexTemp)
            End If
            Exit Sub
        End If
        ' Only types 1 to 4 reach this shared tail. A1 is stored with the dimension returned by
        ' the chosen routine. Any Type1 outside 1 to 5 also arrives here, with A1 still its
        ' initial single zero element.
        indexTemp = MathIndex(name_)
        Math1(indexTemp).m = dimension_z
        Math1(indexTemp).SetK(A1)
        显示矩阵(A1, dimension_z, indexTemp)
    End Sub
    ''' <summary>
    ''' 开启关闭Matlab
    ''' </summary>
    ''' <param name="comment">参数值为On或者Off</param>
    Private Sub MatlabONorOFF(ByVal comment As String)
        ' The parameter doubles as the keyword ("on" or "off") and as the message that is finally
        ' displayed, so every branch overwrites it before the DispContant call.
        If comment = "on" Then
            If Matlab Is Nothing Then
                Matlab = CreateObject("Matlab.Application")
                If Matlab Is Nothing Then
                    comment = "启动失败:Matlab请仔细检查你电脑上是否已经安装Matlab或者安装的Matlab是否已经在系统注册."
                Else
                    Matlab.MinimizeCommandWindow()
                    Matlab.Visible = False
                    ' Builds one script that copies every Math1 variable into the Matlab
                    ' workspace, walking the array from last to first. Example: a variable A with
                    ' m = 2 holding 1,2 / 3,4 becomes "A=[1 2 ;3 4 ];". The first index runs to
                    ' m-1, and the second index runs to the element count divided by m, minus 1.
                    comment = "format long;"
                    Dim a As Integer = Math1.Length
                    Dim b1 As Integer
                    Dim b2 As Integer
                    Dim matrix1(,) As Double = New Double(0, 0) {}
                    Dim b3, b4 As Integer
                    Do While a > 0
                        a = a - 1
                        comment &= vbCrLf & Math1(a).Name & "=["
                        b3 = Math1(a).m
                        Math1(a).GetK(matrix1)
                        b4 = matrix1.Length \ b3 - 1
                        b3 -= 1
                        For b1 = 0 To b3
                            For b2 = 0 To b4
                                comment &= matrix1(b1, b2).ToString & " "
                            Next
                            ' A semicolon goes only between rows, never after the last one, so the
                            ' literal closes cleanly with "];".
                            If b1 < b3 Then
                                comment &= ";"
                            End If
                        Next
                        comment &= "];"
                    Loop
                    ' The variables are sent only when the instance is first created. If Matlab is
                    ' already open, no script is sent and only the "already open" message is
                    ' shown.
                    Matlab.Execute(comment)
                    comment = "Matlab已经开启"
                End If
            Else
                comment = "Matlab已经开启"
            End If
        ElseIf comment = "off" Then
            ' Clearing the reference after Quit lets a later "on" create a fresh instance and
            ' resend the variables.
            If Not Matlab Is Nothing Then
                Matlab.Quit()
                Matlab = Nothing
            End If
            comment = "Matlab调用已经关闭"
        Else
            comment = "Matlab命令只接受参数为:on或者off的参数"
        End If
        DispContant(comment)
    End Sub
    Private Sub BigNumberFunction(ByVal comment1 As String, ByVal comment2 As String, ByVal np As String, ByVal IsTyp As Integer, ByVal name_ As String)
        ' A name matching a symbolic variable is replaced by that variable's stored string. Any
        ' other text is used as a literal big-number string.
        Dim Temp1 As Integer = GetSymIndex(comment1)
        If Temp1 > -1 Then
            comment1 = SymsMath(1, Temp1)
        End If
        Temp1 = GetSymIndex(comment2)
        if Temp1 > -1 Then
            comment2 = SymsMath(1, Temp1)
        End If
        Dim index As Integer
        ' np is either a matrix variable, whose first element is rounded with CInt, or an integer
        ' literal. For example, a matrix whose first element is 7.6 gives 8. An empty np is
        ' accepted only for IsTyp 21, where it defaults to 100.
        index = GetMathIndex(np)
        If index > -1 Then
            Dim Mt2(,) As Double = New Double(0, 0) {}
            Math1(index).GetK(Mt2)
            index = CInt(Mt2(0, 0))
        Else
            Try
                index = CInt(np)
            Catch ex As Exception
                If IsTyp = 21 And np = "" Then
                    index = 100
                Else
                    DispContant("错误的数据:" & np)
                    Exit Sub
                End If
            End Try

        End If
        Dim v1 As Int16
        ' IsTyp selects the operation. Values below 9 are passed straight to BigNumberRun as its
        ' mode, with index as the third argument.
        If IsTyp < 9 Then
            '每一个数字按要求给出
            v1 = IsTyp
            comment1 = Run_Function.BigNumberRun(comment1, comment2, index, v1)
            IsTyp = v1
        ElseIf IsTyp < 15 Then
            '将一个数从其他进制换成十进制
            IsTyp = IsTyp - 8
            comment1 = Run_Function.Cov_2_10_16(comment1, index, IsTyp)
        ElseIf IsTyp = 20 Then
            comment1 = NumberRoot(comment1)
        ElseIf IsTyp = 21 Then
            comment1 = BgRand(index)
        ElseIf IsTyp = 30 Then
            comment1 = Run_Function.BigNumberArctan(comment1)
        ElseIf IsTyp = 31 Then
            comment1 = Run_Function.BigNumberArccot(comment1)
        ElseIf IsTyp = 32 Then
            comment1 = Run_Function.BigNumberArcsin(comment1)
        ElseIf IsTyp = 33 Then
            comment1 = Run_Function.BigNumberArccos(comment1)
        ElseIf IsTyp = 40 Then
            comment1 = Run_Function.BigNumberLog(comment1)
        ElseIf IsTyp = 41 Then
            ' Type 41 takes BigNumberLog and then combines it with the MyLog10 constant, using
            ' BigNumberRun mode 4 at 300. The constant is read once from MyLog10.sym in the
            ' application directory, using the system default encoding, and cached in
            ' Run_Function.MyLog10. If the file is missing, comment1 is cleared, so the generic
            ' error below is also shown.
            comment1 = Run_Function.BigNumberLog(comment1)
            If comment1 <> "" Then
                If Run_Function.MyLog10 = "" Then
                    comment2 = ApplicationDirectoryName & "MyLog10.sym"
                    If My.Computer.FileSystem.FileExists(comment2) Then
                        Run_Function.MyLog10 = My.Computer.FileSystem.ReadAllText(comment2, System.Text.Encoding.Default)
                        comment1 = Run_Function.BigNumberRun(comment1, Run_Function.MyLog10, 300, 4)
                    Else
                        DispContant("MyLog10.sym文件丢失")
                        comment1 = ""
                    End If
                Else
                    comment1 = Run_Function.BigNumberRun(comment1, Run_Function.MyLog10, 300, 4)
                End If
            End If
        ElseIf IsTyp = 34 Then
            ' Type 34 requires comment2 to convert to a Long and index to be 0 or more before
            ' BigNumberContinueMul is called.
            Dim temp2 As Long
            Try
                temp2 = CLng(comment2)
            Catch ex As Exception
                DispContant("第二个参数必须是一个整数，而[" & comment2 & "]数据有误")
                Exit Sub
            End Try
            If index < 0 Then
                DispContant("第三个参数必须是一个不小于0整数，而[" & np & "]数据有误")
                Exit Sub
            End If
            comment1 = Run_Function.BigNumberContinueMul(comment1, temp2, index)
        ElseIf IsTyp = 50 Then
            ' Type 50 requires both arguments to be positive Longs, and always passes the smaller
            ' one first. Example: "10","3" calls Factorials_(3, 10).
            Dim S2, S3 As Long
            Try
                S2 = CLng(comment1)
                If S2 <= 0 Then
                    DispContant("第一个参数不能小于0:" & comment1)
                    Exit Sub
                End If
            Catch ex As Exception
                DispContant("第一个参数不能识别:" & comment1)
                Exit Sub
            End Try
            Try
                S3 = CLng(comment2)
                If S3 <= 0 Then
                    DispContant("第二个参数不能小于0:" & comment2)
                    Exit Sub
                End If
            Catch ex As Exception
                DispContant("第二个参数不能识别:" & comment2)
                Exit Sub
            End Try
            If S2 < S3 Then
                comment1 = Run_Function.Factorials_(S2, S3)
            Else
                comment1 = Run_Function.Factorials_(S3, S2)
            End If
        ElseIf IsTyp = 60 Then
            ' Types 60 to 63 pass flags 1, 2, 4 and 8 to BigNumberHyperbolic. Types 70 to 73 pass
            ' the same flags negated.
            comment1 = Run_Function.BigNumberHyperbolic(comment1, 1)
        ElseIf IsTyp = 61 Then
            comment1 = Run_Function.BigNumberHyperbolic(comment1, 2)
        ElseIf IsTyp = 62 Then
            comment1 = Run_Function.BigNumberHyperbolic(comment1, 4)
        ElseIf IsTyp = 63 Then
            comment1 = Run_Function.BigNumberHyperbolic(comment1, 8)
        ElseIf IsTyp = 70 Then
            comment1 = Run_Function.BigNumberHyperbolic(comment1, -1)
        ElseIf IsTyp = 71 Then
            comment1 = Run_Function.BigNumberHyperbolic(comment1, -2)
        ElseIf IsTyp = 72 Then
            comment1 = Run_Function.BigNumberHyperbolic(comment1, -4)
        ElseIf IsTyp = 73 Then
            comment1 = Run_Function.BigNumberHyperbolic(comment1, -8)
        ElseIf IsTyp = 100 Then
            '指数运算
            comment1 = Run_Function.BigNumberExp(comment1)
        ElseIf IsTyp = 101 Then
            '快速阶乘
            comment1 = Run_Function.FactorialSpeed_(comment1, comment2)
        ElseIf IsTyp = 102 Then
            'gamma函数
            comment1 = Run_Function.BigNumberGamma(comment1)
        ElseIf IsTyp = 103 Then
            'PI()
            comment1 = Run_Function.BigNumberGetPi(index)
        ElseIf IsTyp = 104 Then
            comment1 = Run_Function.BigNumberGetE(index)
        Else
            '三角运算
            IsTyp = IsTyp - 15
            comment1 = Run_Function.BigNumberTriCal(comment1, IsTyp).ToString
        End If
        ' An empty string from any branch counts as failure. A non-empty result is stored as the
        ' string value of name_ and then displayed.
        If comment1 = "" Then
            DispContant("数据有误.")
            Exit Sub
        End If
        Temp1 = SymIndex(name_)
        SymsMath(1, Temp1) = comment1
        DispSyms(Temp1)
    End Sub
    ''' <summary>
    ''' 获取矩阵中第index的值然后放入name_中
    ''' </summary>
    ''' <param name="comment">命令全称 comment(index) 或者是comment(index1,index2)</param>
    ''' <param name="data">index部分 index 或者index1,index2</param>
    ''' <param name="name_">目标值变量</param>
    Private Function GetArryData(ByVal comment As String, ByVal data As String, ByVal name_ As String) As Boolean
        ' Returns False only when comment is not a matrix variable. Every other path returns True,
        ' including those that report an error.
        Dim temp2() As String
        Dim Int32_1 As Integer = GetMathIndex(comment)
        If Int32_1 = -1 Then Return False
        Dim index2 As Integer
        temp2 = data.Split(","c)
        ' More than two comma-separated indices are rejected. One index or two indices are
        ' accepted, and both forms are 1-based.
        If temp2.Length > 2 Then
            DispContant("矩阵变量:" & comment & "是二维变量.")
            Return True
        End If
        Dim Dbl_2(,) As Double = New Double(0, 0) {}
        Math1(Int32_1).GetK(Dbl_2)
        Dim Int32_2 As Integer = Math1(Int32_1).m
        Try
            Int32_1 = CInt(temp2(0))
        Catch ex As Exception
            DispContant("错误的数字索引:" & temp2(0))
            Return True
        End Try
        ' A single index counts through the array row by row, with the row length taken as the
        ' element count \ m. Example: m = 2 with 6 elements gives a row length of 3. Index 5 gives
        ' 5\3 = 1 with a remainder, so the element is (1, 5 Mod 3 - 1) = (1,1). Index 6 divides
        ' exactly, so the element is (6\3 - 1, 2) = (1,2).
        If temp2.Length = 1 Then
            If Int32_1 > Dbl_2.Length Or Int32_1 < 1 Then
                DispContant(temp2(0) & "索引超出矩阵" & comment & "的数组范围")
                Return True
            End If
            '单索引可以理解为一般将数组当一维数据
            Dim len_x As Integer = Dbl_2.Length \ Int32_2
            Int32_2 = Int32_1 \ len_x  '行
            If Int32_2 * len_x = Int32_1 Then
                Int32_1 = Int32_2 - 1
                index2 = len_x - 1
            Else
                index2 = Int32_1 Mod len_x - 1
                Int32_1 = Int32_2
            End If
        Else
            Try
                index2 = CInt(temp2(1))
            Catch ex As Exception
                DispContant("错误的数字索引:" & temp2(1))
                Return True
            End Try
            ' In the two-index form, the first index may go up to m and the second up to the
            ' element count \ m. Both are then made 0-based.
            If index2 > Dbl_2.Length \ Int32_2 Or Int32_1 > Int32_2 Or Int32_1 < 1 Or index2 < 1 Then
                DispContant("(" & temp2(0) & "," & temp2(1) & ")索引超出矩阵" & comment & "的数组范围")
                Return True
            End If
            Int32_1 -= 1
            index2 -= 1
        End If
        ' The picked element is stored in name_ as a single-element matrix with m = 1.
        Dim r_matrix(,) As Double = New Double(0, 0) {}
        r_matrix(0, 0) = Dbl_2(Int32_1, index2)
        Int32_1 = MathIndex(name_)
        Math1(Int32_1).m = 1
        Math1(Int32_1).SetK(r_matrix)
        显示矩阵(r_matrix, 1, Int32_1)
        Return True
    End Function
#Region "图形相关参数"
    ''' <summary>
    ''' fs must list an even number of comma-separated matrix names, read as x,y pairs. An odd count
    ''' returns False before any lookup is done.
    ''' </summary>
    Private Function plotNumber(ByVal fs As String, ByVal typ_ As String) As Boolean
        Dim strTrArr() As String = fs.Split(","c)
        Dim i As Integer = strTrArr.Length
        If i Mod 2 <> 0 Then Return False
        i -= 1

        Dim m_i() As Integer = New Integer(i) {}
        Dim Ix As Integer
        Do While i >= 0
            ' Each name is searched from the end of Math1, so the last entry with a duplicated
            ' name wins. When nothing matches, the For loop leaves Ix at -1.
            For Ix = Math1.Length - 1 To 0 Step -1
                If Math1(Ix).Name = strTrArr(i) Then
                    m_i(i) = Ix
                    Exit For
                End If
            Next
            If Ix = -1 Then Return False
            i -= 1
        Loop
        Dim Mt2(,) As Double = New Double(0, 0) {}
        i = strTrArr.Length - 1
        Dim m_x(strTrArr.Length \ 2 - 1) As Matrix
        Dim m_y(m_x.Length - 1) As Matrix
        Ix = 0
        ' Pairs are read from the end of the list, so they are stored in reverse order. Example:
        ' "a,b,c,d" gives x(0)=c, y(0)=d and x(1)=a, y(1)=b. Each pair becomes a new Matrix
        ' holding the data read by GetK.
        While i > 0
            Math1(m_i(i)).GetK(Mt2)
            m_y(Ix) = New Matrix
            m_y(Ix).m = Math1(m_i(i)).m
            m_y(Ix).SetK(Mt2)
            m_y(Ix).Name = Math1(m_i(i)).Name
            Dim t As Integer
            t = Mt2.Length
            i -= 1
            m_x(Ix) = New Matrix
            m_x(Ix).m = Math1(m_i(i)).m
            Math1(m_i(i)).GetK(Mt2)
            ' The two members of a pair must agree in both m and total element count, otherwise
            ' nothing is plotted.
            If m_x(Ix).m <> m_y(Ix).m Then Return False
            m_x(Ix).SetK(Mt2)
            If t <> Mt2.Length Then Return False
            m_x(Ix).Name = Math1(m_i(i)).Name
            i -= 1
            Ix += 1
        End While
        ' A FormFPlot is created for every typ_. "fplot" sets Number to True and "subplot" sets it
        ' to False. Any other value except plot and plotpolar leaves Number untouched and still
        ' uses this form.
        Dim F_f As FormFPlot = New FormFPlot
        If typ_ = "fplot" Then
            F_f.Number = True
        ElseIf typ_ = "subplot" Then
            F_f.Number = False
        ElseIf typ_ = "plot" Or typ_ = "plotpolar" Then
            Dim F_p As FormPlot = New FormPlot
            F_p.Matrix_x = m_x
            F_p.Matrix_y = m_y
            If typ_ = "plot" Then
                F_p.IsPlotLine = True
            Else
                F_p.IsPlotLine = False
            End If
            ' The plot form is not shown here. It is placed in ObjForma before a 24 ms timer with
            ' the TimerTick handler is enabled, so the handler finds the form already set.
            Dim T_T As Timer = New Timer
            T_T.Interval = 24
            ObjForma = F_p
            AddHandler T_T.Tick, AddressOf TimerTick
            T_T.Enabled = True
            Return True
        End If
        F_f.x = m_x
        F_f.y = m_y
        Dim T_tr As Timer = New Timer
        T_tr.Interval = 24
        ObjForma = F_f
        AddHandler T_tr.Tick, AddressOf TimerTick
        T_tr.Enabled = True
        Return True
    End Function
#End Region

    ''' <summary>
    ''' a must parse as a number, and a missing b counts as 0. IsType 1, 2 and 3 select SinInt,
    ''' CosInt and ExpInt. Any other IsType stores a unchanged.
    ''' </summary>
    Private Sub SinIntOrCosInt(ByVal a As String, ByVal b As String, ByVal name_ As String, ByVal IsType As Int16)
        Dim index As Integer
        Dim Mt2(,) As Double
        Dim a_, b_ As Double
        Try
            a_ = CDbl(a)
        Catch ex As Exception
            DispContant("错误的数字变量:" & a)
            Exit Sub
        End Try
        If b Is Nothing Then
            b_ = 0
        Else
            Try
                b_ = CDbl(b)
            Catch ex As Exception
                DispContant("错误的数字变量:" & b)
                Exit Sub
            End Try
        End If
        If IsType = 1 Then
            a_ = Run_Function.SinInt(a_, b_)
        ElseIf IsType = 2 Then
            a_ = Run_Function.CosInt(a_, b_)
        ElseIf IsType = 3 Then
            a_ = Run_Function.ExpInt(a_, b_)
        End If
        ' The scalar result is stored as a single-element matrix with m = 1.
        index = MathIndex(name_)
        Math1(index).m = 1
        Mt2 = New Double(0, 0) {}
        Mt2(0, 0) = a_
        Math1(index).SetK(Mt2)
        显示矩阵(Mt2, 1, index)
    End Sub

    ''' <summary>
    ''' Each argument is either a matrix variable, flattened row by row into a 1-D array, or a
    ''' literal number placed in a one-element array.
    ''' </summary>
    Private Sub Beta(ByVal x_ As String, ByVal y_ As String, ByVal name_ As String)
        Dim i, j, t As Integer
        Dim flag As Boolean
        Dim index_x As Integer
        Dim Mt2(,) As Double = New Double(0, 0) {}
        Dim Mt2_x(0) As Double
        Dim Mt2_y(0) As Double
        Dim m_x As Integer = 1
        Dim m_y As Integer = 1
        Dim index_y As Integer
        index_x = GetMathIndex(x_)
        If index_x <> -1 Then
            Math1(index_x).GetK(Mt2)
            m_x = Math1(index_x).m
            t = Mt2.Length - 1
            ReDim Mt2_x(t)
            t = 0
            For i = 0 To m_x - 1
                For j = 0 To Mt2.Length \ m_x - 1
                    Mt2_x(t) = Mt2(i, j)
                    t = t + 1
                Next
            Next
        Else
            Try
                Mt2_x(0) = CDbl(x_)
            Catch ex As Exception
                DispContant("错误的参数:" & x_)
                Exit Sub
            End Try
            m_x = 1
        End If
        index_y = GetMathIndex(y_)
        If index_y <> -1 Then
            Math1(index_y).GetK(Mt2)
            m_y = Math1(index_y).m
            t = Mt2.Length - 1
            ReDim Mt2_y(t)
            t = 0
            For i = 0 To m_y - 1
                For j = 0 To Mt2.Length \ m_y - 1
                    Mt2_y(t) = Mt2(i, j)
                    t = t + 1
                Next
            Next
        Else
            Try
                Mt2_y(0) = CDbl(y_)
            Catch ex As Exception
                DispContant("错误的参数:" & y_)
                Exit Sub
            End Try
            m_y = 1
        End If
        ' A scalar paired with a matrix is repeated to the matrix's length, and the result takes
        ' the matrix's m. Two matrices must have the same length and the same m. Two scalars
        ' produce a single result.
        If index_x = -1 Then
            If index_y <> -1 Then
                m_x = m_y
                t = Mt2_y.Length - 1
                ReDim Preserve Mt2_x(t)
                For i = 0 To t
                    Mt2_x(i) = Mt2_x(0)
                Next
            End If
        ElseIf index_y = -1 Then
            t = Mt2_x.Length - 1
            ReDim Preserve Mt2_y(t)
            For i = 0 To t
                Mt2_y(i) = Mt2_y(0)
            Next
        Else
            If Mt2_x.Length <> Mt2_y.Length Or m_x <> m_y Then
                DispContant("矩阵" & x_ & "与矩阵" & y_ & "维数不一致")
                Exit Sub
            End If
        End If
        ' The flat results are rebuilt into m_x rows, each holding the element count \ m_x values.
        ' Example: x with m = 2 and 6 elements, paired with y = 2, gives six Beta(x, 2) values in
        ' a 2 by 3 array.
        m_y = Mt2_x.Length \ m_x - 1
        m_x -= 1
        t = 0
        Mt2 = New Double(m_x, m_y) {}
        For i = 0 To m_x
            For j = 0 To m_y
                ' The first pair for which Beta clears flag stops the method, so nothing is stored
                ' for name_.
                Mt2(i, j) = Run_Function.Beta(Mt2_x(t), Mt2_y(t), flag)
                If Not flag Then
                    DispContant("执行到数据" & Mt2_x(t).ToString & "与" & Mt2_y(t).ToString & "出错")
                    Exit Sub
                End If
                t = t + 1
            Next
        Next
        index_x = MathIndex(name_)
        m_x += 1
        Math1(index_x).m = m_x
        Math1(index_x).SetK(Mt2)
        显示矩阵(Mt2, m_x, index_x)
    End Sub
    Private Sub Gamma(ByVal f As String, ByVal name_ As String)
        Dim flag As Boolean
        Dim index As Integer
        Dim j As Integer
        Dim Mt2(,) As Double = New Double(0, 0) {}
        Dim a, b As Integer
        index = GetMathIndex(f)
        ' A matrix argument sets the loop bounds from its m, with the last column index being the
        ' element count \ m - 1. A literal sets both bounds to 0, so it is handled as a single
        ' element.
        If index <> -1 Then
            Math1(index).GetK(Mt2)
            a = Math1(index).m
            b = Mt2.Length \ a - 1
            a -= 1
        Else
            Try
                Mt2(0, 0) = CDbl(f)
                a = 0
                b = 0
            Catch ex As Exception
                DispContant("错误的变量:" & f)
                Exit Sub
            End Try
        End If
        For index = 0 To a
            For j = 0 To b
                ' Each element of the local array is overwritten by its Gamma value. On the first
                ' element for which flag is cleared, the method stops, so nothing is stored.
                Mt2(index, j) = Run_Function.Gamma(Mt2(index, j), flag)
                If Not flag Then
                    DispContant("参数有误" & Mt2(index, j).ToString)
                    Exit Sub
                End If
            Next
        Next
        ' The result keeps the input's shape and is stored with m = a + 1.
        index = MathIndex(name_)
        Math1(index).m = a + 1
        Math1(index).SetK(Mt2)
        显示矩阵(Mt2, a + 1, index)
    End Sub
End Class
