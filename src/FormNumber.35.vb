' Runs numeric solvers and curve fits by filling a template script read from the application
' directory; the parameters passed in (velocity and inertia bounds, c1/c2 and a bird count, or
' crossover and mutation rates with a population size) are handed to that template. Each public
' method checks the template exists, normalises its arguments through GetSymMatrix or
' GetSymMatrix2, and splits comma lists of names and starting values. It then validates matrix
' shapes, rewrites the user expression so names become array references, and substitutes numbers
' and generated code fragments into @-placeholders. The finished script goes to RunCode; a
' non-empty result is shown through RunComment3 under Name_.
Imports System
Imports System.Math

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fits the parameters named in a so that expression f matches the data in the matrix variables
    ''' y0 (observed values) and x0 (values of the independent variables named in x). The result is
    ''' written under Name_.
    ''' </summary>
    Public Sub nlinFitPSO(ByVal f As String, ByVal a As String, ByVal x As String, ByVal y0 As String, ByVal x0 As String, _
    ByVal a0 As String, ByVal v_Max As String, ByVal v_min As String, ByVal w_Max As String, ByVal w_Min As String, ByVal c1 As String, ByVal c2 As String, ByVal X2 As String, _
    ByVal LoopN As String, ByVal Error0 As String, ByVal NBird As String, ByVal Randn As String, ByVal Name_ As String, ByRef Is2 As Boolean)

        Dim ApplicationDirectoryName1 As String = ApplicationDirectoryName
        ' Is2 only chooses which of the two template files is loaded; every later step is the same
        ' for both.
        If Is2 Then
            ApplicationDirectoryName1 &= "nlinSolvePSO2.sym"
        Else
            ApplicationDirectoryName1 &= "nlinSolvePSO.sym"
        End If


        If My.Computer.FileSystem.FileExists(ApplicationDirectoryName1) = False Then
            DispContant("文件丢失:" & ApplicationDirectoryName1)
            Exit Sub
        End If

        ' Each argument is normalised before it is split or parsed; a0 goes through GetSymMatrix2
        ' rather than GetSymMatrix.
        f = GetSymMatrix(f)
        x = GetSymMatrix(x)

        a0 = GetSymMatrix2(a0)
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


        a = GetSymMatrix(a)
        ' An empty seed falls back to Environment.TickCount, so repeated runs without a seed
        ' differ.
        If Randn = "" Then Randn = Environment.TickCount


        Dim A1 As String = a
        Dim i As Integer, j As Integer
        Dim ArrayA() As String = A1.Split(",")
        Dim ArrayB() As String = a0.Split(",")
        Dim ArrayX() As String = x.Split(",")
        ' GetMathIndex returning -1 is treated as "not a matrix variable", and the method stops
        ' with a message.
        Dim y0_Index As Integer = GetMathIndex(y0)

        If y0_Index = -1 Then
            DispContant("第3个参数必须是矩阵变量")
            Exit Sub
        End If
        Dim x0_Index As Integer = GetMathIndex(x0)
        If x0_Index = -1 Then
            DispContant("第4个参数必须是矩阵变量")
            Exit Sub
        End If

        ' n is the last parameter index, not the count: a = "p,q,r" gives n = 2.
        Dim n As Integer = ArrayA.Length - 1

        ' A single starting value is broadcast to every parameter: a0 = "5" with n = 2 becomes
        ' {"5","5","5"}. An empty a0 gets random guesses in [0,100) instead.
        If ArrayB.Length = 1 Then
            If ArrayB(0) = "" Then
                ReDim ArrayB(n)
                Dim RAN As New System.Random(Environment.TickCount)
                For i = 0 To n
                    ArrayB(i) = (RAN.NextDouble * 100).ToString()
                Next
            ElseIf n <> 0 Then
                ReDim Preserve ArrayB(n)
                For i = 1 To n
                    ArrayB(i) = ArrayB(0)
                Next
            End If
        Else
            ' With several starting values, their count must equal the number of parameter names
            ' exactly.
            If ArrayB.Length <> n + 1 Then
                DispContant("第2、5个参数不对应")
                Exit Sub
            End If
        End If

        For i = 0 To n
            ' Each parameter name becomes sk_x(i), the slot the template fills. The \b boundaries
            ' stop a name like p from matching inside another identifier.
            f = RegReplace(f, "\b" & ArrayA(i) & "\b", "sk_x(" & i.ToString() & ")")
        Next

        ' Data is assembled as source text for a 2-D array literal, one row per observation: {y,
        ' x1, x2, ...}.
        Dim Data As String = "Dim Data(,)As Double={"
        Dim m As Integer
        Dim Col As Integer

        ' This branch handles a y0 whose m equals its element count (one value per index of its
        ' first dimension). x0 must then have the same m, with one value per variable name on each
        ' row.
        If Math1(y0_Index).m = Math1(y0_Index).K1.Length Then
            If Math1(x0_Index).m <> Math1(y0_Index).m Then
                DispContant("第3、4个矩阵参数的行数不一致")
                Exit Sub
            End If

            If Math1(x0_Index).K1.Length <> Math1(x0_Index).m * ArrayX.Length Then
                DispContant("第2个参数的变量个数与第3个矩阵变量的列数不一致")
                Exit Sub
            End If

            ' Example: y0 with m = 3 and x = "u,v" gives Col = 1 and rows like {y_i, x0(i,0),
            ' x0(i,1)}.
            m = Math1(y0_Index).m - 1
            Col = ArrayX.Length - 1
            For i = 0 To m
                Data &= "{" & Math1(y0_Index).K1(i, 0).ToString() & ","
                For j = 0 To Col - 1
                    Data &= Math1(x0_Index).K1(i, j).ToString() & ","
                Next
                Data &= Math1(x0_Index).K1(i, Col).ToString() & "}"
                ' The last row closes the whole literal with an extra brace instead of a
                ' separating comma.
                If i < m Then
                    Data &= ","
                Else
                    Data &= "}"
                End If
            Next
        Else
            ' Otherwise y0 must have m = 1, and x0 is read transposed: K1(j, i) supplies variable
            ' j for observation i.
            If Math1(y0_Index).m <> 1 Then
                DispContant("第3个参数必须是行数为1或者列数为1的矩阵变量")
                Exit Sub
            End If
            If Math1(x0_Index).m <> ArrayX.Length Then
                DispContant("第4个参数的行数与第2个变量的个数不一致")
                Exit Sub
            End If

            If Math1(x0_Index).K1.Length <> ArrayX.Length * Math1(y0_Index).K1.Length Then
                DispContant("第3、4个参数的列数不一致")
                Exit Sub
            End If

            m = Math1(y0_Index).K1.Length - 1
            Col = ArrayX.Length - 1

            For i = 0 To m
                Data &= "{" & Math1(y0_Index).K1(0, i).ToString() & ","
                For j = 0 To Col - 1
                    Data &= Math1(x0_Index).K1(j, i).ToString() & ","
                Next
                Data &= Math1(x0_Index).K1(Col, i).ToString() & "}"
                If i < m Then
                    Data &= ","
                Else
                    Data &= "}"
                End If
            Next
        End If


        For i = 0 To Col
            ' Independent-variable names map to columns 1..Col+1 of Data, because column 0 holds
            ' the observed value. With x = "u,v", u becomes Data(i,1) and v becomes Data(i,2).
            f = RegReplace(f, "\b" & ArrayX(i) & "\b", "Data(i," & (i + 1).ToString() & ")")
        Next
        Data = Run_Function.GetShortFunctionExpress(Data)

       
        Dim vMaxD As Double = GetDouble(v_Max)
        Dim vMinD As Double = GetDouble(v_min)
        ' The velocity bounds are swapped if given in reverse, so the template always gets min ≤
        ' max.
        If vMinD > vMaxD Then
            Dim b As Double = vMaxD
            vMaxD = vMinD
            vMinD = b
        End If

        Dim wMaxD As Double = GetDouble(w_Max)
        Dim wMinD As Double = GetDouble(w_Min)

        Dim c1d As Double = GetDouble(c1)
        Dim c2d As Double = GetDouble(c2)
        Dim Ed As Double = Math.Abs(GetDouble(Error0))
        ' Assigning a Double to an Integer rounds to the nearest even integer on ties, so a loop
        ' count of 2.5 becomes 2; Abs keeps the counts non-negative.
        Dim Lo As Integer = Math.Abs(GetDouble(LoopN))
        Dim Nb As Integer = Math.Abs(GetDouble(NBird))
        Dim Rn As Double = Math.Abs(GetDouble(Randn))
        Dim x2d As Double = GetDouble(X2)


        ' Subtracting Data(i,0) turns f into a per-row residual: model value minus observed value.
        f = Run_Function.GetShortFunctionExpress(f) & "-Data(i,0)"

        ' SA sets the starting parameter values, then sums squared residuals over rows 0..m into
        ' sk_error.
        Dim SA As String = ""
        For i = 0 To n
            SA &= vbCrLf & "sk_x(" & i.ToString & ")=" & ArrayB(i)
        Next
        SA &= vbCrLf & "For i=0 to " & (m).ToString()
        SA &= vbCrLf & "sk_temp=" & f
        SA &= vbCrLf & "sk_error+=sk_temp*sk_temp"
        SA &= vbCrLf & "Next"

        ' SB repeats the squared-residual sum into sk_temp, so the template can evaluate a
        ' candidate at another point in its code.
        Dim SB As String = ""
        SB &= vbCrLf & "For i=0 to " & (m).ToString()
        SB &= vbCrLf & "sk_temp2=" & f
        SB &= vbCrLf & "sk_temp+=sk_temp2^2"
        SB &= vbCrLf & "Next"


        ' The template is read with the system default encoding and must contain the
        ' @-placeholders replaced below. The (?i) prefix makes each match case-insensitive.
        Dim Code As String = My.Computer.FileSystem.ReadAllText(ApplicationDirectoryName1, System.Text.Encoding.Default)
        Code = RegReplace(Code, "(?i)@xn", n.ToString())
        Code = RegReplace(Code, "(?i)@v_max", vMaxD.ToString())
        Code = RegReplace(Code, "(?i)@v_min", vMinD.ToString())
        Code = RegReplace(Code, "(?i)@Error", Ed.ToString())
        Code = RegReplace(Code, "(?i)@c1", c1d.ToString())
        Code = RegReplace(Code, "(?i)@c2", c2d.ToString())
        Code = RegReplace(Code, "(?i)@LoopN", Lo.ToString())
        Code = RegReplace(Code, "(?i)@w_max", wMaxD.ToString())
        Code = RegReplace(Code, "(?i)@w_min", wMinD.ToString())
        Code = RegReplace(Code, "(?i)@Nbird", Nb.ToString())
        Code = RegReplace(Code, "(?i)@Rand", Rn.ToString())
        Code = RegReplace(Code, "(?i)@x2", x2d.ToString())
        Code = RegReplace(Code, "(?i)@SA", SA)
        Code = RegReplace(Code, "(?i)@SB", SB)
        Code = RegReplace(Code, "(?i)@SF", Data)

        Code = RunCode(Code)


        ' An empty string from RunCode is taken as failure.
        If Code <> "" Then  
            RunComment3(Code, Name_)
        Else
            DispContant("计算出错")
        End If

    End Sub
    ''' <summary>
    ''' Solves the comma-separated equations in f for the unknowns named in x by minimising the sum
    ''' of their squared values. It uses per-variable bounds (x_min, x_max), step values d, and
    ''' crossover, mutation and population settings.
    ''' </summary>
    Public Sub nlinSolveGA(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal pc As String, ByVal pm As String, ByVal d As String, ByVal dw As String, _
   ByVal x_max As String, ByVal x_min As String, ByVal N_DNA As String, ByVal LoopN As String, ByVal ErrorT As String, _
     ByVal Randn As String, ByVal Name_ As String)

        Dim ApplicationDirectoryName1 As String = ApplicationDirectoryName & "nlinSolveGA.sym"

        If My.Computer.FileSystem.FileExists(ApplicationDirectoryName1) = False Then
            DispContant("文件丢失:" & ApplicationDirectoryName1)
            Exit Sub
        End If

        f = GetSymMatrix(f)
        x = GetSymMatrix(x)

        N_DNA = GetSymMatrix(N_DNA)
        LoopN = GetSymMatrix(LoopN)
        ErrorT = GetSymMatrix(ErrorT)
        Randn = GetSymMatrix(Randn)

        x0 = GetSymMatrix2(x0)
        x_min = GetSymMatrix2(x_min)
        x_max = GetSymMatrix2(x_max)
        pm = GetSymMatrix(pm)
        pc = GetSymMatrix(pc)
        d = GetSymMatrix2(d)
        dw = GetSymMatrix(dw)


        Dim ArrayX() As String = x.Split(",")
        Dim ArrayX0() As String = x0.Split(",")
        Dim ArrayMax() As String = x_max.Split(",")
        Dim ArrayMin() As String = x_min.Split(",")
        Dim Arrayd() As String = d.Split(",")


        Dim i As Integer
        Dim RAN As New System.Random(Environment.TickCount)

        ' With one unknown, every list must hold exactly one entry; only an empty x0 is replaced,
        ' by a random value in [0,100).
        Dim n As Integer = ArrayX.Length
        If n = 1 Then
            If ArrayX0(0) = "" Then ArrayX0(0) = (RAN.NextDouble * 100).ToString()
            If ArrayX0.Length <> 1 Then
                DispContant("第2、3个参数不对应")
                Exit Sub
            End If

            If ArrayMax.Length <> 1 Then
                DispContant("第2、7个参数不对应")
                Exit Sub
            End If

            If ArrayMin.Length <> 1 Then
                DispContant("第2、8个参数不对应")
                Exit Sub
            End If

            If Arrayd.Length <> 1 Then
                DispContant("第2、6个参数不对应")
                Exit Sub
            End If
        Else
            ' With several unknowns, n becomes the last index. A single x0, d, x_max or x_min
            ' entry is copied to every unknown; any other count must equal the number of names.
            n -= 1

            If ArrayX0.Length = 1 Then
                If ArrayX0(0) = "" Then
                    ReDim ArrayX0(n)
                    For i = 0 To n
                        ArrayX0(i) = (RAN.NextDouble * 100).ToString()
                    Next
                Else
                    ReDim Preserve ArrayX0(n)
                    For i = 1 To n
                        ArrayX0(i) = ArrayX0(0)
                    Next
                End If
            ElseIf ArrayX0.Length <> ArrayX.Length Then
                DispContant("第2、3个参数不对应")
                Exit Sub
            End If

            If Arrayd.Length = 1 Then
                ReDim Preserve Arrayd(n)
                For i = 1 To n
                    Arrayd(i) = Arrayd(0)
                Next
            ElseIf Arrayd.Length <> ArrayX.Length Then
                DispContant("第2、7个参数不对应")
                Exit Sub
            End If

            If ArrayMax.Length = 1 Then
                ReDim Preserve ArrayMax(n)
                For i = 1 To n
                    ArrayMax(i) = ArrayMax(0)
                Next
            ElseIf ArrayMax.Length <> ArrayX.Length Then
                DispContant("第2、7个参数不对应")
                Exit Sub
            End If

            If ArrayMin.Length = 1 Then
                ReDim Preserve ArrayMin(n)
                For i = 1 To n
                    ArrayMin(i) = ArrayMin(0)
                Next
            ElseIf ArrayMin.Length <> ArrayX.Length Then
                DispContant("第2、8个参数不对应")
                Exit Sub
            End If
        End If

        Dim RandNum As Integer = Math.Abs(GetDouble(Randn))
        Dim Loo As Integer = Math.Abs(GetDouble(LoopN))
        Dim Np As Integer = Math.Abs(GetDouble(N_DNA))
        Dim Er As Double = Math.Abs(GetDouble(ErrorT))
        Dim PMc As Double = Math.Abs(GetDouble(pm))
        Dim PCc As Double = Math.Abs(GetDouble(pc))
        Dim dw_d As Double = Math.Abs(GetDouble(dw))


        ' Zero rates, after Abs, fall back to fixed defaults, so the template never receives a
        ' zero dw, pc or pm.
        If dw_d = 0 Then dw_d = 0.955
        If PCc = 0 Then PCc = 0.9
        If PMc = 0 Then PMc = 0.2


        ' Unknown names become x(0), x(1), ... in the order given in x.
        For i = 0 To ArrayX.Length - 1
            f = RegReplace(f, "\b" & ArrayX(i) & "\b", "x(" & i.ToString() & ")")
        Next

        ' Each comma-separated part of f is one equation: "x(0)+x(1)-3,x(0)-x(1)-1" gives two
        ' entries and two temp2/temp lines in SB.
        Dim Arr() As String = f.Split(",")
        n = Arr.Length - 1
        For i = 0 To n
            Arr(i) = Run_Function.GetShortFunctionExpress(Arr(i))
        Next


        ' n is recomputed as the last index of the starting values; this is the number substituted
        ' for @n.
        n = ArrayX0.Length - 1
        Dim m As Integer = Arr.Length - 1
        ' SA initialises value, lower bound, upper bound and d for each unknown, one line each.
        Dim SA As String = ""
        For i = 0 To n
            SA &= vbCrLf & "x(" & i.ToString() & ")=" & ArrayX0(i)
            SA &= vbCrLf & "xmin(" & i.ToString() & ")=" & ArrayMin(i)
            SA &= vbCrLf & "xmax(" & i.ToString() & ")=" & ArrayMax(i)
            SA &= vbCrLf & "d(" & i.ToString() & ")=" & Arrayd(i)
        Next

        Dim SB As String = ""
        For i = 0 To m
            SB &= vbCrLf & "temp2=" & Arr(i)
            SB &= vbCrLf & "temp+=temp2^2"
        Next

        Dim Code As String = My.Computer.FileSystem.ReadAllText(ApplicationDirectoryName1, System.Text.Encoding.Default)

        ' @N_DNA must be replaced before @n: the case-insensitive pattern @n would otherwise also
        ' match the start of @N_DNA and corrupt it.
        Code = RegReplace(Code, "(?i)@N_DNA", Np.ToString())
        Code = RegReplace(Code, "(?i)@LoopN", Loo.ToString())
        Code = RegReplace(Code, "(?i)@Error", Er.ToString())
        Code = RegReplace(Code, "(?i)@Rand", RandNum.ToString())
        Code = RegReplace(Code, "(?i)@pm", PMc.ToString())
        Code = RegReplace(Code, "(?i)@pc", PCc.ToString())
        Code = RegReplace(Code, "(?i)@n", n.ToString())
        Code = RegReplace(Code, "(?i)@SA", SA)
        Code = RegReplace(Code, "(?i)@SB", SB)
        Code = RegReplace(Code, "(?i)@dw", dw_d.ToString())

        Code = RunCode(Code)

        If Code <> "" Then
            RunComment3(Code, Name_)
        Else
            DispContant("计算出错")
        End If

    End Sub

    ''' <summary>
    ''' Fits the unknowns named in x so that f matches observed data. a names the independent data
    ''' variables, a0 is the matrix holding their values and b0 the matrix of observed results.
    ''' Bounds, steps and the genetic settings work as in nlinSolveGA, with the same template.
    ''' </summary>
    Public Sub nlinFitGA(ByVal f As String, ByVal x As String, ByVal a As String, ByVal a0 As String, ByVal b0 As String, ByVal x0 As String, ByVal pc As String, ByVal pm As String, ByVal d As String, ByVal dw As String, _
        ByVal x_max As String, ByVal x_min As String, ByVal N_DNA As String, ByVal LoopN As String, ByVal ErrorT As String, _
        ByVal Randn As String, ByVal Name_ As String)

        Dim ApplicationDirectoryName1 As String = ApplicationDirectoryName & "nlinSolveGA.sym"

        If My.Computer.FileSystem.FileExists(ApplicationDirectoryName1) = False Then
            DispContant("文件丢失:" & ApplicationDirectoryName1)
            Exit Sub
        End If

        f = GetSymMatrix(f)
        x = GetSymMatrix(x)

        N_DNA = GetSymMatrix(N_DNA)
        LoopN = GetSymMatrix(LoopN)
        ErrorT = GetSymMatrix(ErrorT)
        Randn = GetSymMatrix(Randn)

        x0 = GetSymMatrix2(x0)
        x_min = GetSymMatrix2(x_min)
        x_max = GetSymMatrix2(x_max)
        pm = GetSymMatrix(pm)
        pc = GetSymMatrix(pc)
        d = GetSymMatrix2(d)
        dw = GetSymMatrix(dw)


        Dim ArrayX() As String = x.Split(",")
        Dim Array_x0() As String = x0.Split(",")
        Dim ArrayMax() As String = x_max.Split(",")
        Dim ArrayMin() As String = x_min.Split(",")
        Dim Arrayd() As String = d.Split(",")


        Dim i As Integer
        Dim RAN As New System.Random(Environment.TickCount)

        Dim n As Integer = ArrayX.Length
        ' With one unknown only the list lengths are checked. With several, single entries are
        ' broadcast and other counts must match the number of names.
        If n = 1 Then
            If Array_x0.Length <> 1 Then
                DispContant("第2、6个参数不对应")
                Exit Sub
            End If

            If ArrayMax.Length <> 1 Then
                DispContant("第2、10个参数不对应")
                Exit Sub
            End If

            If ArrayMin.Length <> 1 Then
                DispContant("第2、11个参数不对应")
                Exit Sub
            End If

            If Arrayd.Length <> 1 Then
                DispContant("第2、9个参数不对应")
                Exit Sub
            End If
        Else
            n -= 1

            If Array_x0.Length = 1 Then
                If Array_x0(0) = "" Then
                    ReDim Array_x0(n)
                    For i = 0 To n
                        Array_x0(i) = (RAN.NextDouble * 100).ToString()
                    Next
                Else
                    ReDim Preserve Array_x0(n)
                    For i = 1 To n
                        Array_x0(i) = Array_x0(0)
                    Next
                End If
            ElseIf Array_x0.Length <> ArrayX.Length Then
                DispContant("第2、6个参数不对应")
                Exit Sub
            End If

            If Arrayd.Length = 1 Then
                ReDim Preserve Arrayd(n)
                For i = 1 To n
                    Arrayd(i) = Arrayd(0)
                Next
            ElseIf Arrayd.Length <> ArrayX.Length Then
                DispContant("第2、10个参数不对应")
                Exit Sub
            End If

            If ArrayMax.Length = 1 Then
                ReDim Preserve ArrayMax(n)
                For i = 1 To n
                    ArrayMax(i) = ArrayMax(0)
                Next
            ElseIf ArrayMax.Length <> ArrayX.Length Then
                DispContant("第2、10个参数不对应")
                Exit Sub
            End If

            If ArrayMin.Length = 1 Then
                ReDim Preserve ArrayMin(n)
                For i = 1 To n
                    ArrayMin(i) = ArrayMin(0)
                Next
            ElseIf ArrayMin.Length <> ArrayX.Length Then
                DispContant("第2、11个参数不对应")
                Exit Sub
            End If
        End If

        a = GetSymMatrix(a)
        Dim ArrayA() As String = a.Split(",")

        ' a0 and b0 must both be matrix variables; -1 from GetMathIndex stops the fit.
        Dim Mari As Integer = GetMathIndex(a0)
        Dim Maridata As Integer = GetMathIndex(b0)

        If Mari = -1 Then
            DispContant("第4个参数必须为矩阵变量")
            Exit Sub
        End If
        If Maridata = -1 Then
            DispContant("第5个参数必须为矩阵变量")
            Exit Sub
        End If

        Dim Data As String = "Dim Datak(,) as Double={"

        ' a0 needs one value per data variable per observation: two names in a and five values in
        ' b0 require ten elements in a0.
        If Math1(Maridata).K1.Length * ArrayA.Length <> Math1(Mari).K1.Length Then
            DispContant("第3、4、5个参数数据不对应")
            Exit Sub
        End If

        Dim j As Integer
        Dim Row As Integer

        ' When b0 has m = 1, a0 is read transposed, with K1(j, i) as variable j of observation i.
        ' Its m must equal the number of data variables.
        If Math1(Maridata).m = 1 Then
            If Math1(Mari).m <> ArrayA.Length Then
                DispContant("第4、5个参数列数不对应")
                Exit Sub
            End If
            Row = Math1(Maridata).K1.Length - 1
            Dim col As Integer = ArrayA.Length - 1

            For i = 0 To Row
                Data &= "{"
                For j = 0 To col
                    Data &= Math1(Mari).K1(j, i).ToString() & ","
                Next
                Data &= Math1(Maridata).K1(0, i).ToString() & "}"
                If i < Row Then
                    Data &= ","
                Else
                    Data &= "}"
                End If
            Next
        ElseIf Math1(Maridata).m = Math1(Maridata).K1.Length Then
            If Math1(Mari).m <> Math1(Maridata).m Then
                DispContant("第4、5个参数行数不对应")
                Exit Sub
            End If
            Row = Math1(Mari).m - 1
            Dim col As Integer = ArrayA.Length - 1

            For i = 0 To Row
                Data &= "{"
                For j = 0 To col
                    Data &= Math1(Mari).K1(i, j).ToString() & ","
                Next
                Data &= Math1(Maridata).K1(i, 0).ToString() & "}"
                If i < Row Then
                    Data &= ","
                Else
                    Data &= "}"
                End If
            Next
        Else
            DispContant("第5个变量只能是行数或列数为1的矩阵")
            Exit Sub
        End If


        Dim RandNum As Integer = Math.Abs(GetDouble(Randn))
        Dim Loo As Integer = Math.Abs(GetDouble(LoopN))
        Dim Np As Integer = Math.Abs(GetDouble(N_DNA))
        Dim Er As Double = Math.Abs(GetDouble(ErrorT))
        Dim PMc As Double = Math.Abs(GetDouble(pm))
        Dim PCc As Double = Math.Abs(GetDouble(pc))
        Dim dw_d As Double = Math.Abs(GetDouble(dw))

       
        If dw_d = 0 Then dw_d = 0.955
        If PCc = 0 Then PCc = 0.9
        If PMc = 0 Then PMc = 0.2


        ' Data variable names are replaced before unknown names, becoming columns Datak(i,0),
        ' Datak(i,1), ...
        For i = 0 To ArrayA.Length - 1
            f = RegReplace(f, "\b" & ArrayA(i) & "\b", "Datak(i," & i.ToString & ")")
        Next
        For i = 0 To ArrayX.Length - 1
            f = RegReplace(f, "\b" & ArrayX(i) & "\b", "x(" & i.ToString() & ")")
        Next

        ' The observed value sits in the column after the data variables. With a = "t,s", the
        ' residual is f minus Datak(i,2).
        f = f & "-Datak(i," & ArrayA.Length.ToString() & ")"
        f = Run_Function.GetShortFunctionExpress(f)
        n = Array_x0.Length - 1
        ' Data carries the array literal plus the starting values, bounds and d lines, and
        ' together they fill the @SA slot.
        Data = Run_Function.GetShortFunctionExpress(Data) & ""


        For i = 0 To n
            Data &= vbCrLf & "x(" & i.ToString() & ")=" & Array_x0(i)
            Data &= vbCrLf & "xmin(" & i.ToString() & ")=" & ArrayMin(i)
            Data &= vbCrLf & "xmax(" & i.ToString() & ")=" & ArrayMax(i)
            Data &= vbCrLf & "d(" & i.ToString() & ")=" & Arrayd(i)
        Next

        Dim SB As String = ""
        ' SB sums squared residuals over every observation row 0..Row into temp.
        SB &= vbCrLf & "For i=0 to " & (Row).ToString()
        SB &= vbCrLf & "temp2=" & f
        SB &= vbCrLf & "temp+=temp2^2"
        SB &= vbCrLf & "Next"

        Dim Code As String = My.Computer.FileSystem.ReadAllText(ApplicationDirectoryName1, System.Text.Encoding.Default)

        ' The placeholder order matches nlinSolveGA, keeping @N_DNA ahead of @n.
        Code = RegReplace(Code, "(?i)@N_DNA", Np.ToString())
        Code = RegReplace(Code, "(?i)@LoopN", Loo.ToString())
        Code = RegReplace(Code, "(?i)@Error", Er.ToString())
        Code = RegReplace(Code, "(?i)@Rand", RandNum.ToString())
        Code = RegReplace(Code, "(?i)@pm", PMc.ToString())
        Code = RegReplace(Code, "(?i)@pc", PCc.ToString())
        Code = RegReplace(Code, "(?i)@n", n.ToString())
        Code = RegReplace(Code, "(?i)@SA", Data )
        Code = RegReplace(Code, "(?i)@SB", SB)
        Code = RegReplace(Code, "(?i)@dw", dw_d.ToString())

        Code = RunCode(Code)

        If Code <> "" Then
            RunComment3(Code, Name_)
        Else
            DispContant("计算出错")
        End If

    End Sub

    ''' <summary>
    ''' Reads Private.sym, builds text from the number list it contains and stores that text as
    ''' symbol Name_. It then shows the text in the symbol display and a message box.
    ''' </summary>
    Private Sub I_Love_You(ByVal Name_ As String)
        Dim ApplicationDirectoryName1 As String = ApplicationDirectoryName & "Private.sym"

        
        If My.Computer.FileSystem.FileExists(ApplicationDirectoryName1) Then
            ' The file is GZip-compressed; it is unpacked into a temporary file, read with the
            ' default encoding, and the temporary file is deleted before parsing.
            Dim Tempa As String = IO.Path.GetTempFileName()
            Run_Function.GZipDeCompress(ApplicationDirectoryName1, Tempa)
            ApplicationDirectoryName1 = My.Computer.FileSystem.ReadAllText(Tempa, System.Text.Encoding.Default)
            My.Computer.FileSystem.DeleteFile(Tempa)
            Try
                ' Every "773" becomes a separator. The last element is skipped: "72773105773"
                ' becomes {"72","105",""}, n = 1, and codes 72 and 105 are turned into characters.
                Dim ArrayTemp() As String = ApplicationDirectoryName1.Replace("773", ",").Split(",")
                Dim n As Integer = ArrayTemp.Length - 2 
                ' The built text starts with a line break before the decoded characters.
                Dim Tempb As String = vbCrLf
                Dim i As Integer 
                For i = 0 To n
                    Tempb &= ChrW(CInt(ArrayTemp(i)))
                Next

                ' The text is written to row 1 of SymsMath at the symbol's index and then
                ' redisplayed.
                Dim SymsIndex As Integer = SymIndex(Name_)
                SymsMath(1, SymsIndex) = Tempb
                DispSyms(SymsIndex)
                MessageBox.Show(Tempb, "爱你这一生!")


            Catch ex As Exception
                ' Any exception here, such as a non-numeric element in CInt, is reported as
                ' altered file data rather than propagated.
                DispContant("文件Private.sym被篡改数据")
            End Try
        Else
            DispContant("文件丢失:Private.sym")
        End If


    End Sub


End Class
