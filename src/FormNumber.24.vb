' Implements command handlers of the matrix calculator form: fuzzy-matrix operations, element-wise
' integer remainder, row and column deletion, value counting, big-integer square, prime and
' modular tests, moments and log-gamma, plus autocomplete name lists. Most handlers resolve
' argument strings into stored matrices through GetMathIndex and Math1(i).GetK, check shapes and
' values, call a Run_Function routine, and write the result back with MathIndex, Math1(i).m and
' SetK before passing it to 显示矩阵. Big integers travel as Long arrays of base-1e9 limbs, lowest
' limb first, built by GetNumber and shared by the square, prime and modulo handlers. A rejected
' input produces a DispContant message and ends the handler before anything is stored.
Imports System.Text.RegularExpressions

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

#Region "模糊矩阵运算"
    ''' <summary>
    ''' Dispatches on RunType. 1 only reports whether A is fuzzy, 0 computes the residual of A, and
    ''' -1 reports reflexive, symmetric and transitive properties. 5 takes the r-cut, with r in
    ''' B(0,0). 2, 3, 4 and 6 combine A and B as intersection, union, product and equation solution.
    ''' A_m and B_m are row counts, and column counts come from Length divided by rows. True means a
    ''' Run_Function routine filled ret. False means only a message was shown, which is also the
    ''' outcome of cases 1 and -1. An unlisted RunType returns True with ret untouched.
    ''' </summary>
    Private Function FuzzyMatrix(ByVal A(,) As Double, ByVal A_m As Integer, ByVal B(,) As Double, ByVal B_m As Integer, ByRef ret(,) As Double, ByVal RunType As Short) As Boolean
        Dim ret1 As Double
        Dim A_n As Integer = A.Length / A_m
        If RunType = 1 Or RunType = 0 Or RunType = -1 Then
            ' FuzzyIsMatrix returns the offending element, or 0 when every element qualifies. The
            ' nonzero result is used directly as the condition and is also shown in the message.
            ret1 = Run_Function.FuzzyIsMatrix(A, A_m, A_n)
            If RunType = 1 Then
                If ret1 Then
                    DispContant("此矩阵非模糊矩阵,因为当中出现元素:" + ret1.ToString)
                Else
                    DispContant("此矩阵是模糊矩阵")
                End If
                Return False
            End If
            If RunType = 0 Then '求余运算
                If ret1 Then
                    DispContant("此矩阵非模糊矩阵,因为当中出现元素:" + ret1.ToString + ",因此不能进行求余运算.")
                    Return False
                End If
                Run_Function.FuzzyResidual(A, A_m, A_n, ret)

                Return True
            End If
            '(-1)判断模糊矩阵性质
            If ret1 Then
                DispContant("此矩阵非模糊矩阵,因为当中出现元素:" + ret1.ToString + ",因此不能进行模糊矩阵性质判断.")
                Return False
            End If
            ' Properties are judged only for square relation matrices, so a non-square fuzzy
            ' matrix is reported as having none of them.
            If A_m <> A_n Then
                DispContant("此模糊矩阵不具有自反关系,不具有对称关系,不具有传递关系.")
                Return False
            End If
            ' A_n is reused to hold FuzzyProperty's bit code, which is peeled off below: 1 for
            ' reflexive, 2 for symmetric, and any remaining nonzero value for transitive. For
            ' example, 7 gives reflexive (7→6), symmetric (6 Mod 4 = 2, →4) and transitive (4≠0),
            ' while 4 gives only transitive.
            A_n = Run_Function.FuzzyProperty(A, A_m)
            Dim s As String = "此模糊矩阵:"
            If (A_n Mod 2) = 1 Then
                s = s & "具有自反关系,"
                A_n = A_n - 1
            Else
                s = s & "不具有自反关系,"
            End If
            If (A_n Mod 4) = 2 Then
                A_n = A_n - 2
                s = s & "具有对称关系,"
            Else
                s = s & "不具有对称关系,"
            End If
            If A_n = 0 Then
                s = s & "不具有传递关系."
            Else
                s = s & "具有传递关系."
            End If
            DispContant(s)
            Return False

        End If
        ret1 = Run_Function.FuzzyIsMatrix(A, A_m, A_n)
        If ret1 Then
            DispContant("第一个参数矩阵出现:" & ret1.ToString & " 元素,因此此矩阵不满足模糊矩阵的要求,不能进行模糊矩阵的运算.")
            Return False
        End If

        If RunType = 5 Then '截矩阵
            ' For the r-cut, B carries only the scalar r in its first element and is not checked
            ' as a fuzzy matrix.
            If B(0, 0) < 0 Or B(0, 0) > 1 Then
                DispContant("r-截矩阵的系数r必须介于[0,1]之间.")
                Return False
            End If
            Run_Function.FuzzyCut(A, A_m, A_n, B(0, 0), ret)
            Return True
        Else
            ret1 = Run_Function.FuzzyIsMatrix(B, B_m, B.Length / B_m)
            If ret1 Then
                DispContant("第二个矩阵出现:" & ret1.ToString & " 元素,因此此矩阵不满足模糊矩阵的要求,不能进行模糊矩阵的运算.")
                Return False
            End If
            '此处根据A,B矩阵进行模糊矩阵运算.
            If RunType = 2 Then '交
                ' Intersection and union are element-wise. Equal row counts and equal element
                ' counts together fix the same column count.
                If A.Length <> B.Length Or A_m <> B_m Then
                    DispContant("两个矩阵维数不一致,不能进行交运算.")
                    Return False
                End If
                Run_Function.FuzzyIntersection(A, B, A_m, A_n, ret)
                Return True
            End If
            If RunType = 3 Then '并
                If A.Length <> B.Length Or A_m <> B_m Then
                    DispContant("两个矩阵维数不一致,不能进行并运算.")
                    Return False
                End If
                Run_Function.FuzzyUnion(A, B, A_m, A_n, ret)
                Return True
            End If
            If RunType = 4 Then '乘法
                If A_n <> B_m Then
                    DispContant("第一个矩阵的列数不等于第二个矩阵的行数,因此不能进行乘法运算.")
                    Return False
                End If
                ' The product is (A_m × A_n)·(B_m × q) with q = B.Length / A_n, which works
                ' because A_n equals B_m. For example, 2×3 times 3×4 gives 2×4.
                Run_Function.FuzzyMul(A, B, A_m, A_n, B.Length / A_n, ret)
                Return True
            End If
            If RunType = 6 Then '求解
                ' Solving pairs rows of A with rows of B, so only row counts must match. The
                ' column count of B is B.Length / A_m, and FuzzySolve returns False when no
                ' solution exists.
                If A_m <> B_m Then
                    DispContant("第一个矩阵的行数不等于第二个矩阵的行数,因此不能进行求解运算.")
                    Return False
                End If
                If Not Run_Function.FuzzySolve(A, B, A_m, A_n, B.Length / A_m, ret) Then
                    DispContant("本方程无解.")
                    Return False
                End If
                Return True
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Computes one scalar from fuzzy matrices and stores it as a 1×1 matrix under name_. Type_ 1
    ''' is a Hamming distance between a and b with weights c and parameter p. Type_ 2 is a
    ''' similarity coefficient of a and b whose method p picks. Type_ 3 is the ambiguity of a alone,
    ''' where p = 0 chooses FuzzyAmbiguity and any other number FuzzyAmbiguity2.
    ''' </summary>
    Private Sub FuzzyRun(ByVal a As String, ByVal b As String, ByVal c As String, ByVal p As String, ByVal Type_ As UInt16, ByVal name_ As String)
        Dim K1(,) As Double = New Double(0, 0) {}, K2(,) As Double = New Double(0, 0) {}, K3(,) As Double = New Double(0, 0) {}
        Dim i As Integer = GetMathIndex(a), j As Integer, m As Integer, n As Integer, arg As Double
        If i = -1 Then
            DispContant("无法识别的矩阵变量:" & a)
            Exit Sub
        End If
        m = Math1(i).m
        Math1(i).GetK(K1)
        n = K1.Length \ m
        ' Type 3 works on a alone, so b is looked up only for the two-matrix measures. An equal
        ' row count plus an equal element count makes the shapes identical.
        If Type_ <> 3 Then
            i = GetMathIndex(b)
            If i = -1 Then
                DispContant("无法识别的矩阵变量:" & b)
                Exit Sub
            End If

            Math1(i).GetK(K2)
            If Math1(i).m <> m Or K1.Length <> K2.Length Then
                DispContant("矩阵 " & a & " 与 " & b & " 维数不一致")
                Exit Sub
            End If
        End If
        If Type_ = 1 Then '(1)汉明距离计算
            ' With no weight matrix, every element gets weight 1, so the distance is unweighted.
            If c = "" Then
                ReDim K3(m - 1, n - 1)
                For i = 0 To m - 1
                    For j = 0 To n - 1
                        K3(i, j) = 1
                    Next
                Next
            Else
                i = GetMathIndex(c)
                If i = -1 Then
                    DispContant("无法识别的矩阵变量:" & c)
                    Exit Sub
                End If
                Math1(i).GetK(K3)
                If Math1(i).m <> m Or K1.Length <> K3.Length Then
                    DispContant("矩阵 " & a & " 与 " & c & " 维数不一致")
                    Exit Sub
                End If

            End If

        End If

        Try
            arg = CDbl(p)
        Catch ex As Exception
            DispContant("无法识别的数字变量:" & p)
            Exit Sub
        End Try
        If Run_Function.FuzzyIsMatrix(K1, m, n) <> 0 Then
            DispContant("矩阵" & a & "非模糊矩阵,本程序不给于计算.")
            Exit Sub
        End If
        If Type_ = 3 Then
            If arg = 0 Then
                arg = Run_Function.FuzzyAmbiguity(K1, m, n)
            Else
                arg = Run_Function.FuzzyAmbiguity2(K1, m, n)
            End If

        Else
            If Run_Function.FuzzyIsMatrix(K2, m, n) <> 0 Then
                DispContant("矩阵" & b & "非模糊矩阵,本程序不给于计算.")
                Exit Sub
            End If
            If Type_ = 1 Then '(1)汉明距离
                ' The distance parameter must be positive. It goes to FuzzyDistance together with
                ' the weights K3.
                If arg <= 0 Then
                    DispContant("最后一个参数必须是正数")
                    Exit Sub
                End If
                arg = Run_Function.FuzzyDistance(K1, K2, m, n, arg, K3)
            ElseIf Type_ = 2 Then '(2)相似系数
                ' The method number is rounded to an Integer, so p = 2.4 selects method 2. m and n
                ' then become the last row and column indexes, which is how they are handed to the
                ' similarity routines.
                i = arg
                m = m - 1
                n = n - 1

                If i = 1 Then
                    arg = Run_Function.FuzzyClose(K1, K2, m, n)
                ElseIf i = 2 Then
                    arg = Run_Function.FuzzyClose2(K1, K2, m, n)
                ElseIf i = 3 Then
                    arg = Run_Function.FuzzyClose4(K1, K2, m, n)
                ElseIf i = 4 Then
                    arg = Run_Function.FuzzyClose8(K1, K2, m, n)
                Else
                    DispContant("错误的参数:" & p)
                    Exit Sub
                End If
            End If
        End If
        ' The scalar result replaces K1 as a 1×1 matrix so it can be stored and displayed like any
        ' matrix variable.
        K1 = New Double(0, 0) {}
        K1(0, 0) = arg
        i = MathIndex(name_)
        Math1(i).m = 1
        Math1(i).SetK(K1)
        显示矩阵(K1, 1, i)
    End Sub
#End Region

    ''' <summary>
    ''' Tests the big integer f, given as a literal or a symbol holding digits. Is1 = 1 asks whether
    ''' it is a perfect square, and Is1 = 2 whether it is prime. The outcome is only displayed as a
    ''' message.
    ''' </summary>
    Private Sub BigIsSqureNumber(ByVal f As String, ByVal Is1 As Short, ByVal name_ As String)
        Dim n(0) As Long
        If Not GetNumber(f, n) Then Exit Sub
        Dim i As Integer
        If Is1 = 1 Then
            ' BigNumberIsSqureNumber answers -1 for not square, 1 for square, and any other value
            ' for a probable square.
            i = Run_Function.BigNumberIsSqureNumber(n)
            If i = -1 Then
                DispContant("此数据非完全平方数")
            ElseIf i = 1 Then
                DispContant("此数是完全平方数")
            Else
                DispContant("此数据有99.6882374591353%的可能是完全平方数")
            End If
        ElseIf Is1 = 2 Then
            ' Limbs are base 1e9, which is even, so the parity of the lowest limb is the parity of
            ' the whole number; 2 is the even prime.
            If n(0) Mod 2 = 0 And Not (n.Length = 1 And n(0) = 2) Then
                DispContant("非素数")
                Exit Sub
            End If
            ' A number of one limb (below 1e9) goes straight to IsPrimeNumber, which yields a
            ' factor above 1 for a composite.
            If n.Length = 1 Then
                i = IsPrimeNumber(n(0))
                If i > 1 Then
                    DispContant("此数据非素数,因为它存在因子:" & i.ToString)
                Else
                    DispContant("此数据是素数")
                End If
            ElseIf n.Length = 2 Then
                ' Two limbs recombine exactly into one Long, since n(0) + n(1)·1e9 stays below
                ' 1e18. For example, limbs [7, 3] give 3000000007.
                i = IsPrimeNumber(CLng(n(0) + n(1) * 1000000000L))
                If i > 1 Then
                    DispContant("此数据非素数,因为它存在因子:" & i.ToString)
                Else
                    DispContant("此数据是素数")
                End If
            Else
                ' Larger numbers get a probabilistic test, where -1 proves composite and 0 means
                ' probably prime.
                i = Run_Function.BigNumberIsPrime(n)
                If i = -1 Then
                    DispContant("此数据非素数")
                ElseIf i = 0 Then
                    DispContant("此数据很有可能是素数")
                End If
            End If
        End If
    End Sub

#Region "模矩阵"
    ''' <summary>
    ''' Computes the element-wise integer remainder a Mod b, where either operand may be a matrix
    ''' variable or a number. A number is spread over the shape of the matrix operand, and two
    ''' numbers give a 1×1 result. m1 and m2 hold the last row and column indexes throughout,
    ''' staying 0 in the two-number case.
    ''' </summary>
    Private Sub ModMatrix(ByVal a As String, ByVal b As String, ByVal name_ As String)
        Dim A1(,) As Double = New Double(0, 0) {}, B1(,) As Double = New Double(0, 0) {}, c1 As Double
        Dim i, j, m1, m2 As Integer
        Dim n(0) As Long
        i = GetMathIndex(a)
        If i > -1 Then
            Math1(i).GetK(A1)
            m1 = Math1(i).m
            m2 = A1.Length \ m1 - 1
            m1 = m1 - 1
            i = GetMathIndex(b)
            If i > -1 Then
                If Math1(i).K1.Length <> A1.Length Or (Math1(i).m - 1) <> m1 Then
                    DispContant("矩阵变量 " & a & " 与 " & b & " 维数不对应")
                    Exit Sub
                End If
                Math1(i).GetK(B1)

            Else
                Try
                    c1 = CDbl(b)
                    ' A divisor that rounds to 0 is rejected early; for example, 0.4 becomes 0.
                    n(0) = CLng(c1)
                    If n(0) = 0 Then
                        DispContant("第二个参数" & b & "化为整数后为0,0不符合求余要求")
                        Exit Sub
                    End If
                Catch ex As Exception
                    DispContant("错误的变量:" & b)
                    Exit Sub
                End Try
                ReDim B1(m1, m2)
                For i = 0 To m1
                    For j = 0 To m2
                        B1(i, j) = c1
                    Next
                Next
            End If
        Else
            Try
                c1 = CDbl(a)
            Catch ex As Exception
                DispContant("错误的变量:" & a)
                Exit Sub
            End Try
            i = GetMathIndex(b)
            If i = -1 Then
                A1(0, 0) = c1
                Try
                    B1(0, 0) = CDbl(b)
                    n(0) = CLng(B1(0, 0))
                    If n(0) = 0 Then
                        DispContant("第二个参数" & b & "化为整数后为0,0不符合求余要求")
                        Exit Sub
                    End If
                Catch ex As Exception
                    DispContant("错误的变量:" & b)
                    Exit Sub
                End Try
            Else
                m1 = Math1(i).m
                Math1(i).GetK(B1)
                m2 = B1.Length \ m1 - 1
                m1 = m1 - 1
                ReDim A1(m1, m2)
                For i = 0 To m1
                    For j = 0 To m2
                        A1(i, j) = c1
                    Next
                Next

            End If
        End If
        For i = 0 To m1
            For j = 0 To m2
                ' Both operands are rounded with CLng before Mod, so 7.6 Mod 2.4 is computed as 8
                ' Mod 2 = 0. The sign follows the dividend, so -7 Mod 3 = -1. A zero divisor
                ' anywhere ends the sub before the result is stored.
                If CLng(B1(i, j)) = 0 Then
                    DispContant("矩阵:" & b & "第" & (i + 1).ToString & "行" & (j + 1).ToString & "列元素" & B1(i, j).ToString & "化为整数后为0,0不符合求余要求")
                    Exit Sub
                End If
                A1(i, j) = CLng(A1(i, j)) Mod CLng(B1(i, j))
            Next
        Next
        ' m1 goes back from last index to row count before it is saved as the variable's row
        ' count.
        i = MathIndex(name_)
        m1 = m1 + 1
        Math1(i).m = m1
        Math1(i).SetK(A1)
        显示矩阵(A1, m1, i)
    End Sub

    ''' <summary>
    ''' Counts distinct values of k: ret1 row 0 holds each distinct value and row 1 how many times
    ''' it occurs. Values are compared with exact Double equality. Their output order differs from
    ''' the input order, because each duplicate is overwritten by the last active element.
    ''' </summary>
    Private Sub RemoveDuplication(ByVal k(,) As Double, ByVal k_m As Integer, ByRef ret1(,) As Double)
        Dim i, j, m1, m2 As Integer

        Dim DestraySyms(0 To k.Length - 1) As Double '保存除重结果
        Dim DestraySymsCount(1, k.Length - 1) As Double
        m2 = k.Length \ k_m - 1
        k_m = k_m - 1
        m1 = 0

        ' The matrix is flattened row by row into DestraySyms, and m1 ends as the index of the
        ' last element.
        For i = 0 To k_m
            For j = 0 To m2
                DestraySyms(m1) = k(i, j)
                m1 = m1 + 1
            Next
        Next
        m1 = m1 - 1
        For i = 0 To m1
            j = i + 1
            DestraySymsCount(1, i) = 1
            ' A duplicate at j is replaced by the last active value, and the active range shrinks.
            ' j is not advanced, so the moved value is tested too. For [3,5,3,3], i = 0 removes
            ' both later 3s, leaving [3,5] with counts 3 and 1.
            Do While j <= m1
                If DestraySyms(j) = DestraySyms(i) Then
                    DestraySyms(j) = DestraySyms(m1)
                    DestraySymsCount(1, i) += 1
                    m1 -= 1
                Else
                    j += 1
                End If

            Loop
        Next

        ' Only the first m1 + 1 slots remain as distinct values, each paired with its count.
        ReDim ret1(1, m1)
        For i = 0 To m1
            ret1(0, i) = DestraySyms(i)
            ret1(1, i) = DestraySymsCount(1, i)
        Next
    End Sub
#End Region

#Region "删除行、列"
    ''' <summary>
    ''' Removes the 1-based row or column DeleteNumber from the m-row matrix a into ret, and sets
    ''' retm to the new row count. A matrix with a single column (or a single row) returns True with
    ''' retm = 1 and ret left as passed in.
    ''' </summary>
    Private Function DeleteMatrix(ByVal a(,) As Double, ByVal m As Integer, ByVal DeleteNumber As Integer, ByVal IsCol As Boolean, ByRef ret(,) As Double, ByRef retm As Integer) As Boolean
        Dim i, j, n, k As Integer
        n = a.Length \ m
        If IsCol Then
            If DeleteNumber < 1 Or DeleteNumber > n Then
                DispContant("删除指定列超出范围")
                Return False
            End If
            If n = 1 Then
                retm = 1
                Return True
            End If
            ' Column deletion keeps every row, so retm is the original m. m and n then become last
            ' indexes, and ret gets one column fewer. For a 3×4 matrix and DeleteNumber 2, source
            ' columns 0, 2 and 3 land in ret columns 0 to 2.
            retm = m
            m = m - 1
            n = n - 1
            DeleteNumber = DeleteNumber - 1
            ReDim ret(m, n - 1)
            k = 0
            For j = 0 To n
                If j <> DeleteNumber Then
                    For i = 0 To m
                        ret(i, k) = a(i, j)
                    Next
                    k = k + 1
                End If
            Next
        Else
            If DeleteNumber < 1 Or DeleteNumber > m Then
                DispContant("删除指定行超出范围")
                Return False
            End If
            If m = 1 Then
                retm = 1
                Return True
            End If
            m = m - 1
            n = n - 1
            DeleteNumber = DeleteNumber - 1
            ' For row deletion, retm is the old row count minus one, which is the value m holds
            ' after becoming the last index.
            retm = m
            k = 0
            ReDim ret(m - 1, n)
            For i = 0 To m
                If i <> DeleteNumber Then
                    For j = 0 To n
                        ret(k, j) = a(i, j)
                    Next
                    k = k + 1
                End If
            Next

        End If
        Return True
    End Function
#End Region

#Region "大数模运算"
    ''' <summary>
    ''' Reads three big integers a, p and n as literals or symbols, passes them to BigNumberModAll,
    ''' and stores the decimal result as a string under the symbol name.
    ''' </summary>
    Private Sub BgModN(ByVal a As String, ByVal p As String, ByVal n As String, ByVal name As String)
        Dim ans(0) As Long, Arr(0) As Long, b(0) As Long
        Dim mod1 As Long()
        Dim i As Integer
        If Not GetNumber(a, ans) Then Exit Sub
        If Not GetNumber(p, Arr) Then Exit Sub
        If Not GetNumber(n, b) Then Exit Sub

        ' When a has more limbs than n, or as many with a larger top limb, it is first reduced by
        ' n through BigNumberDiv_, with ans passed as its last argument.
        If ans.Length > b.Length OrElse (ans.Length = b.Length AndAlso ans(ans.Length - 1) > b(ans.Length - 1)) Then
            Run_Function.BigNumberDiv_(ans, b, Nothing, ans)
        End If
        ' Results 0 and 1 are written directly, without calling BigNumberModAll.
        If ans.Length = 1 AndAlso ans(0) = 0 Then
            a = "0"
        ElseIf ans.Length = 1 AndAlso ans(0) = "1" Then
            a = "1"
        Else
            mod1 = Run_Function.BigNumberModAll(ans, Arr, b)
            ' Limbs are printed from the most significant one, and every lower limb is left-padded
            ' to 9 digits. So limbs [5, 12] become "12" & "000000005" = 12000000005.
            i = mod1.Length - 1
            a = mod1(i).ToString
            Do While i > 0
                i -= 1
                p = mod1(i).ToString
                a = a & New String("0", 9 - p.Length) & p
            Loop
        End If
        ' The result is kept as a digit string in row 1 of SymsMath, the same form GetNumber reads
        ' back.
        i = SymIndex(name)
        SymsMath(1, i) = a
        DispSyms(i)
    End Sub

#End Region

#Region "正则式获取大整数"
    ''' <summary>
    ''' Parses f, or the string stored under the symbol named f, into base-1e9 limbs with the least
    ''' significant first. Only a string made wholly of digits is accepted; anything else shows a
    ''' message and returns False.
    ''' </summary>
    Private Function GetNumber(ByVal f As String, ByRef n() As Long) As Boolean
        Dim i As Integer, k As Integer, a As Match
        Dim regex3 As Regex = New Regex("\d+")
        i = GetSymIndex(f)
        If i > -1 Then f = SymsMath(1, i)
        If regex3.IsMatch(f) = False Then
            DispContant("错误的正整数:" & f)
            Return False
        End If
        a = regex3.Match(f)
        ' IsMatch alone would accept "12a", so the first digit run must equal the whole string.
        If a.Value <> f Then
            DispContant("错误的正整数:" & f)
            Return False
        End If
        k = f.Length
        ' Leading zeros are stripped, but one character is always kept, so "000" becomes "0".
        Do While k > 1
            If f.StartsWith("0") = False Then Exit Do
            k -= 1
            f = Mid(f, 2, k)
        Loop
        '下面将字符转化为long型
        i = k \ 9
        ' i becomes the last limb index. 13 digits give 13 \ 9 = 1, while exactly 18 digits give
        ' 2, reduced here to 1.
        If k Mod 9 = 0 Then i -= 1
        ReDim n(i)
        i = 0
        ' Nine digits at a time are cut from the right into each limb. "1234567890123" yields n(0)
        ' = 567890123, and then n(1) = 1234 from what remains.
        Do While k > 9
            k -= 9
            n(i) = CLng(Mid(f, k + 1, 9))
            i += 1
            f = Mid(f, 1, k)
        Loop
        n(i) = CLng(f)
        Return True
    End Function
#End Region

#Region "统计量(一般)计算"
    ''' <summary>
    ''' Returns the k-th moment over all elements of the m-row matrix X. Type_ 1 gives the raw
    ''' moment about zero, and any other Type_ the central moment about the mean. Without P, every
    ''' element has weight 1/X.Length. With P, each term is multiplied by the matching P element and
    ''' nothing is divided, so the result is a plain weighted sum and equals a moment only when P
    ''' sums to 1.
    ''' </summary>
    Private Function OriginMoment(ByVal X(,) As Double, ByVal P(,) As Double, ByVal k As Integer, ByVal m As Integer, ByVal Type_ As Short) As Double
        Dim i, j As Integer
        Dim n As Integer = X.Length \ m - 1
        m = m - 1
        Dim ret As Double = 0
        Dim avg As Double
        If Type_ = 1 Then
            If P Is Nothing Then
                For i = 0 To m
                    For j = 0 To n
                        ret += X(i, j) ^ k
                    Next
                Next
                ' For example, X = [1,2,3] with k = 2 gives (1+4+9)/3 = 14/3.
                ret /= X.Length
            Else
                For i = 0 To m
                    For j = 0 To n
                        ret += X(i, j) ^ k * P(i, j)
                    Next
                Next
            End If
        Else
            avg = 0
            If P Is Nothing Then
                For i = 0 To m
                    For j = 0 To n
                        avg += X(i, j)
                    Next
                Next
                ' The central moment uses the plain mean. For X = [1,2,3] and k = 2, the mean is 2
                ' and the result is (1+0+1)/3 = 2/3.
                avg /= X.Length
                For i = 0 To m
                    For j = 0 To n
                        ret += (X(i, j) - avg) ^ k
                    Next
                Next
                ret /= X.Length
            Else
                For i = 0 To m
                    For j = 0 To n
                        ' With P, the mean is the P-weighted sum, again without normalising.
                        avg += X(i, j) * P(i, j)
                    Next
                Next
                For i = 0 To m
                    For j = 0 To n
                        ret += (X(i, j) - avg) ^ k * P(i, j)
                    Next
                Next
            End If
        End If
        Return ret
    End Function

    '统计量入口
    Private Sub Moment(ByVal a As String, ByVal p As String, ByVal k As String, ByVal name_ As String, ByVal Type_ As Short)
        ' Resolves matrix a, the optional weight matrix p of the same shape, and the order k, then
        ' stores OriginMoment's scalar as a 1×1 matrix under name_. k is rounded with CInt, so
        ' "2.5" gives 2. A negative k is rejected, and a non-numeric k throws inside the Try and
        ' is reported.
        Dim K1(,) As Double = New Double(0, 0) {}, n As Integer, q As Integer, m As Integer, P1(,) As Double = New Double(0, 0) {}, Ret1(,) As Double = New Double(0, 0) {}
        n = GetMathIndex(a)
        If n = -1 Then
            DispContant("无法识别的矩阵变量:" & a)
            Exit Sub
        Else
            m = Math1(n).m
            Math1(n).GetK(K1)
            Try
                q = CInt(k)
                If CDbl(k) < 0 Then
                    DispContant("数据必须不小于0:" & k)
                    Exit Sub
                End If
            Catch ex As Exception
                DispContant("无法识别的数据:" & k)
                Exit Sub
            End Try
            ' An empty p means unweighted; P1 = Nothing is what OriginMoment tests for.
            If p = "" Then
                P1 = Nothing
            Else
                n = GetMathIndex(p)
                If n = -1 Then
                    DispContant("无法识别的矩阵变量:" & p)
                    Exit Sub
                ElseIf Math1(n).m <> m Or Math1(n).K1.Length <> K1.Length Then
                    DispContant("矩阵维数不一致:" & a & "、" & p)
                    Exit Sub
                Else
                    Math1(n).GetK(P1)
                End If
            End If
            Ret1(0, 0) = OriginMoment(K1, P1, q, m, Type_)
            n = MathIndex(name_)
            Math1(n).m = 1
            Math1(n).SetK(Ret1)
            显示矩阵(Ret1, 1, n)
        End If

    End Sub

    ''' <summary>
    ''' Fills ret with ln Γ of every element of the m-row matrix arry. Each argument is first
    ''' reduced with ln Γ(x) = ln(x-1) + ln Γ(x-1), and the remainder goes to Run_Function.Gammln.
    ''' </summary>
    Private Sub gammaln(ByVal arry(,) As Double, ByRef ret(,) As Double, ByVal m As Integer)
        Dim i, j, n As Integer, c As Double, Sunzhi As Double
        n = arry.Length \ m - 1
        m = m - 1
        ReDim ret(m, n)
        For i = 0 To m
            For j = 0 To n
                c = arry(i, j)
                Sunzhi = 0
                ' The argument is stepped down to at most 2 while logs are added. For example 5
                ' adds ln4+ln3+ln2=ln24, and Gammln gives ln Γ(2) = 0 for the remaining 2.
                Do While c > 2
                    c = c - 1
                    Sunzhi += Math.Log(c)
                Loop
                ' Non-integer inputs follow the same path: 3.5 adds ln 2.5 + ln 1.5 and then
                ' Gammln(1.5). Inputs of 2 or less go to Gammln unchanged.
                Sunzhi = Sunzhi + Run_Function.Gammln(c)
                ret(i, j) = Sunzhi
            Next
        Next
    End Sub
#End Region

#Region "弹出函数列表"
    ''' <summary>
    ''' Builds the '|'-separated list of function names starting with functionname, for
    ''' autocomplete. The look-behind for '|' makes the case-insensitive match apply only at the
    ''' start of a name. So "co" against the fixed list gives "cos|cosh|cot|coth" and not "acos". An
    ''' empty result means no match.
    ''' </summary>
    Private Function PopupFunction(ByVal functionname As String, IsType As Boolean) As String
        Dim re As Match, ret As String = ""
        Dim regex1 As Regex = New Regex("(?i)(?<=\|)" & functionname & "[a-z0-9_]*\b")
        Dim FunsAll As String, i As Integer
        ' When Button_Express is enabled, names come from FunctionName2() or, when IsType is
        ' False, from the fixed list of elementary functions. Otherwise they come from
        ' FunctionPlurlName followed by the names in PluralRunData, last entry first.
        If Button_Express.Enabled Then
            If IsType = True Then
                FunsAll = FunctionName2()
            Else
                FunsAll = "|abs|acos|acosh|acot|acoth|asin|asinh|atan|atanh|ceiling|cos|cosh|cot|coth|csc|exp|floor|ln|log|log10|round|sec|sign|sin|sinh|sqrt|tan|tanh|truncate|"
            End If
            For Each re In regex1.Matches(FunsAll)
                ret = ret & re.Value & "|"
            Next
        Else
            FunsAll = FunctionPlurlName
            i = PluralRunData.Count
            Do While i > 0
                i -= 1
                FunsAll = FunsAll & PluralRunData(i).Name & "|"
            Loop
            For Each re In regex1.Matches(FunsAll)
                ret = ret & re.Value & "|"
            Next
        End If
        If ret.EndsWith("|") Then ret = Mid(ret, 1, ret.Length - 1)
        Return ret
    End Function

    ''' <summary>
    ''' Lists the names of matrix variables and symbols that start with VarName, '|'-separated and
    ''' scanned from the last entry back. The match is case-sensitive, and an empty VarName lists
    ''' every name.
    ''' </summary>
    Private Function PopupVarName(ByVal VarName As String) As String
        Dim i As Integer = 0, ret As String = ""
        i = Math1.Length
        Do While i > 0
            i -= 1
            If Math1(i).Name.StartsWith(VarName) Then ret = ret & Math1(i).Name & "|"
        Loop
        ' SymsMath has two rows, so Length / 2 is its column count. The loop stops before column
        ' 0, so that column is never offered.
        i = Me.SymsMath.Length / 2
        Do While i > 1
            i -= 1
            If Me.SymsMath(0, i).StartsWith(VarName) Then ret = ret & Me.SymsMath(0, i) & "|"
        Loop
        If ret.EndsWith("|") Then ret = Mid(ret, 1, ret.Length - 1)
        Return ret
    End Function
#End Region

End Class
