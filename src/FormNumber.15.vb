' Matrix routines for a form-based calculator, where most matrices travel as a 2-D Double array
' plus a row count, and the column count is recovered as element count divided by rows. Results
' come back through ByRef arrays and return values, or are written into the shared Math1 array,
' whose entries carry a Name, a row count m and data read and written with GetK/SetK. 显示矩阵 is the
' common exit: it stores a matrix into a Math1 slot and, when IsDispConstant is set, appends its
' formatted text to RichTextBox_math1. 获得矩阵 turns typed text into a name and a body for the
' GetMatrix overload that takes text. SVD and FindMath create or overwrite named slots and then
' display them.
Imports System.Math
Imports System.Text.RegularExpressions

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Splits A (m1 rows) through Run_Function.Math_Matrix_SvdSplit and, on success, stores three
    ''' results into Math1 slots named "u", "s" and "v". A slot is appended when no entry from index
    ''' 1 up has that name, so index 0 is never matched by these searches. The slot named "u"
    ''' receives the array from the call's seventh argument with the row count from its eighth, "s"
    ''' the fifth with the sixth, and "v" the third with the fourth.
    ''' </summary>
    Private Sub SVD(ByVal A(,) As Double, ByVal m1 As Integer)
        Dim u1(0, 0) As Double
        Dim m3 As Short
        Dim v1(0, 0) As Double
        Dim m5 As Short
        Dim v As Double(,) = New Double(0, 0) {}
        Dim m6 As Short
        If Run_Function.Math_Matrix_SvdSplit(A, m1, u1, m6, v1, m3, v, m5) Then
            Dim i As Integer
            Dim len As Integer
            Dim retindex(2) As Integer 'u,s,v
            Dim temp As Matrix
            ' len follows Math1's length, so a slot appended for "u" is covered by the "s" search.
            len = Math1.Length
            i = 1
            Do While i < len '检查矩阵是否存在，不存在就加入
                If Math1(i).Name = "u" Then
                    Exit Do
                Else
                    i = i + 1
                End If
            Loop
            ' i only equals len when the loop ran off the end; ReDim Preserve Math1(i) then grows
            ' the array by exactly one, putting the new slot at the old length.
            If i = len Then
                len = len + 1
                temp = New Plugin.Matrix
                temp.Name = "u"
                ReDim Preserve Math1(i)
                Math1(i) = temp
            End If
            Math1(i).m = m5
            Math1(i).SetK(v)
            retindex(0) = i
            i = 1
            Do While i < len '检查矩阵是否存在，不存在就加入
                If Math1(i).Name = "s" Then
                    Exit Do
                Else
                    i = i + 1
                End If
            Loop
            If i = len Then
                len = len + 1
                temp = New Plugin.Matrix
                temp.Name = "s"
                ReDim Preserve Math1(i)
                Math1(i) = temp
            End If
            Math1(i).m = m3
            Math1(i).SetK(v1)
            retindex(1) = i
            i = 1
            Do While i < len '检查矩阵是否存在，不存在就加入
                If Math1(i).Name = "v" Then
                    Exit Do
                Else
                    i = i + 1
                End If
            Loop
            ' No later search reads len, so it is left unchanged after this append.
            If i = len Then
                temp = New Plugin.Matrix
                temp.Name = "v"
                ReDim Preserve Math1(i)
                Math1(i) = temp
            End If
            Math1(i).m = m6
            Math1(i).SetK(u1)
            ' retindex remembers each slot, so the three 显示矩阵 calls below write the same data and
            ' row counts back to those slots and print them in u, s, v order.
            retindex(2) = i
            显示矩阵(v, m5, retindex(0))
            显示矩阵(v1, m3, retindex(1))
            显示矩阵(u1, m6, retindex(2))
        Else
            DispContant("奇异值分解失败")
        End If
    End Sub

    ''' <summary>
    ''' Filters the elements of the Math1 matrix named a against the number in value using type_
    ''' ("&gt;", "&lt;", "=", anything else meaning not-equal). The matches are stored as a
    ''' single-row matrix in the slot MathIndex returns for name_. The "&gt;", "&lt;" and not-equal
    ''' branches keep retdata sorted ascending by inserting each match as it is found. "=" keeps
    ''' scan order, where every match equals value anyway. Example: K = [5 1; 7 3] with "&gt;" 2
    ''' gives [3 5 7].
    ''' </summary>
    Private Sub FindMath(ByVal a As String, ByVal value As String, ByVal type_ As String, ByVal name_ As String)
        Dim i As Integer, j As Integer
        Dim K(,) As Double
        Dim M, N, temp As Integer
        Dim retdata() As Double
        Dim index As Integer
        Dim pos As Integer
        Dim value1 As Double
        i = GetMathIndex(a)
        If i = -1 Then
            DispContant("无法识别的矩阵变量:" + a)
            Exit Sub
        End If
        ' A value CDbl cannot parse ends the call with a message before any matrix is touched.
        Try
            value1 = CDbl(value)
        Catch ex As Exception
            DispContant("错误的数字变量:" + value)
            Exit Sub
        End Try
        ReDim K(0, 0)
        Math1(i).GetK(K)
        M = Math1(i).m
        ' N and M become the last column and row indices; retdata is sized for the case where
        ' every element matches.
        N = K.Length \ M - 1
        M = M - 1
        ReDim retdata(K.Length - 1)
        index = 0
        Select Case type_
            Case ">"
                For i = 0 To M
                    For j = 0 To N
                        If K(i, j) > value1 Then
                            ' Insertion step: temp walks back from the end of the sorted part to
                            ' the last entry not larger than the new value. Entries after it shift
                            ' right by one and the value goes just after it, so equal values keep
                            ' arrival order. Example: with [1 3 5], index 3 and a new 4, the walk
                            ' stops at 3, 5 moves to slot 3 and 4 lands in slot 2, giving [1 3 4
                            ' 5].
                            temp = index
                            Do While temp > 0
                                temp = temp - 1
                                If K(i, j) >= retdata(temp) Then
                                    pos = temp + 1
                                    temp = index
                                    Do While temp > pos
                                        retdata(temp) = retdata(temp - 1)
                                        temp = temp - 1
                                    Loop
                                    retdata(pos) = K(i, j)
                                    ' temp = 2 flags that a place was found; a search that runs
                                    ' off the front leaves temp at 0.
                                    temp = 2
                                    Exit Do
                                End If
                            Loop
                            ' No entry was not larger than the new value, or the list was empty,
                            ' so everything shifts right and the value becomes the new smallest.
                            If temp < 2 Then
                                temp = index
                                Do While temp > 0
                                    retdata(temp) = retdata(temp - 1)
                                    temp = temp - 1
                                Loop
                                retdata(0) = K(i, j)

                            End If
                            index = index + 1
                        End If
                    Next j
                Next i
            Case "<"
                For i = 0 To M
                    For j = 0 To N
                        If K(i, j) < value1 Then
                            ' Same sorted insertion as the ">" branch.
                            temp = index
                            Do While temp > 0
                                temp = temp - 1
                                If K(i, j) >= retdata(temp) Then
                                    pos = temp + 1
                                    temp = index
                                    Do While temp > pos
                                        retdata(temp) = retdata(temp - 1)
                                        temp = temp - 1
                                    Loop
                                    retdata(pos) = K(i, j)
                                    temp = 2
                                    Exit Do
                                End If
                            Loop
                            If temp < 2 Then
                                temp = index
                                Do While temp > 0
                                    retdata(temp) = retdata(temp - 1)
                                    temp = temp - 1
                                Loop
                                retdata(0) = K(i, j)

                            End If
                            index = index + 1
                        End If
                    Next j
                Next i
            Case "="
                ' index starts at -1 here so it ends as the last filled position; the +1 after
                ' trimming brings it in line with the count the other branches leave.
                index = -1
                For i = 0 To M
                    For j = 0 To N
                        If K(i, j) = value1 Then
                            index = index + 1
                            retdata(index) = K(i, j)
                        End If
                    Next j
                Next i
                If index >= 0 Then
                    ReDim Preserve retdata(index)
                End If
                index = index + 1
            ' Any type_ other than ">", "<" and "=" is treated as not-equal, with the same sorted
            ' insertion.
            Case Else ' "!="
                For i = 0 To M
                    For j = 0 To N
                        If K(i, j) <> value1 Then
                            temp = index
                            Do While temp > 0
                                temp = temp - 1
                                If K(i, j) >= retdata(temp) Then
                                    pos = temp + 1
                                    temp = index
                                    Do While temp > pos
                                        retdata(temp) = retdata(temp - 1)
                                        temp = temp - 1
                                    Loop
                                    retdata(pos) = K(i, j)
                                    temp = 2
                                    Exit Do
                                End If
                            Loop
                            If temp < 2 Then
                                temp = index
                                Do While temp > 0
                                    retdata(temp) = retdata(temp - 1)
                                    temp = temp - 1
                                Loop
                                retdata(0) = K(i, j)
                            End If
                            index = index + 1
                        End If
                    Next j
                Next i
        End Select
        ' index turns from a match count into the last position; a count of 0 becomes -1 and only
        ' a message is shown.
        index = index - 1
        If index < 0 Then
            DispContant("没有发现合适的数据")
        Else
            ReDim K(0, index)
            For i = 0 To index
                K(0, i) = retdata(i)
            Next i
            ' The result is written to the slot for name_ as a 1-row matrix and then displayed.
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(K)
            显示矩阵(K, 1, i)
        End If
    End Sub

    ''' <summary>
    ''' Returns False unless arry is square with m1 rows. Otherwise it forms the transpose,
    ''' multiplies transpose by arry and arry by transpose, and returns Isequ's comparison of the
    ''' two products with 0 as its last argument. Example: a symmetric matrix gives two identical
    ''' products.
    ''' </summary>
    Private Function Spd(ByVal arry(,) As Double, ByVal m1 As Short) As Boolean
        If CShort(m1 * m1) <> arry.Length Then
            Return False
        End If
        Dim A(,) As Double
        Dim A1(,) As Double
        Dim B(,) As Double
        ReDim A(0, 0)
        ReDim A1(0, 0)
        ReDim B(0, 0)
        Run_Function.Math_Matrix_T(arry, m1, A1)
        Run_Function.Math_Matrix_Mul(A1, arry, m1, A)
        Run_Function.Math_Matrix_Mul(arry, A1, m1, B)
        Return Isequ(A, m1, B, m1, 0)
    End Function

    ''' <summary>
    ''' Copies part of K (m rows) into Ret using 1-based CommantM/CommantN, where 0 means all. (0,0)
    ''' copies the whole matrix, (0,c) column c as an m×1 column, (r,0) row r as a 1×N row, and
    ''' (r,c) the single element. Returns the row count of Ret, or 0 when either index is negative
    ''' or past the size. Example: for a 3×4 K, (0,2) copies column index 1 and returns 3, while
    ''' (2,0) returns 1.
    ''' </summary>
    Private Function GetMatrix(ByVal K(,) As Double, ByVal m As Short, ByVal CommantM As Short, ByVal CommantN As Short, ByRef Ret(,) As Double) As Short
        Dim i As Short
        Dim j As Short
        Dim N As Short
        ' CShort rounds the quotient, so a length not divisible by m gives a rounded column count.
        N = CShort(K.Length / m)
        If CommantM < 0 Or CommantM > m Or CommantN < 0 Or CommantN > N Then
            Return 0
        ElseIf CommantM = 0 Then
            If CommantN = 0 Then '全部赋值
                N = N - 1
                m = m - 1
                ReDim Ret(m, N)
                For i = 0 To m
                    For j = 0 To N
                        Ret(i, j) = K(i, j)
                    Next j
                Next i
                ' m is restored so the whole-matrix case returns the original row count.
                m = m + 1
            Else
                CommantN = CommantN - 1
                ReDim Ret(m - 1, 0)
                For i = 0 To m - 1
                    Ret(i, 0) = K(i, CommantN)
                Next i
            End If
        Else
            ' Both row-selecting cases yield one row, so the return value is 1.
            m = 1
            If CommantN = 0 Then
                CommantM = CommantM - 1
                N = N - 1
                ReDim Ret(0, N)
                For i = 0 To N
                    Ret(0, i) = K(CommantM, i)
                Next i
            Else
                ReDim Ret(0, 0)
                Ret(0, 0) = K(CommantM - 1, CommantN - 1)
            End If
        End If
        Return m
    End Function

    ''' <summary>
    ''' Subtracts sub2 from sub1 element by element into an m-row ret and returns True. It returns
    ''' False when either length is not a multiple of m. The Short assignment rounds the quotient,
    ''' so the product check catches leftovers: length 7 with m = 2 gives 4, and 2*4 is not 7.
    ''' </summary>
    Private Function SubMatrix(ByVal sub1(,) As Double, ByVal sub2(,) As Double, ByRef ret(,) As Double, _
                              ByVal m As Short) As Boolean
        Dim i, j, cc As Short
        cc = sub1.Length / m
        If m * cc <> sub1.Length Then
            Return False
        Else
            cc = sub2.Length / m
            If m * cc <> sub2.Length Then
                Return False
            End If
        End If
        ' The column bound comes from sub2's quotient, the last one computed.
        m = m - 1
        cc = cc - 1
        ReDim ret(m, cc)
        For i = 0 To m
            For j = 0 To cc
                ret(i, j) = sub1(i, j) - sub2(i, j)
            Next j
        Next i
        Return True
    End Function

    ''' <summary>
    ''' Builds a square diagonal matrix in Ret from part of K (m rows, N columns) and returns its
    ''' size, or 0 for a negative or too large index. (0,0) lays all m*N elements along the diagonal
    ''' in row order, (0,c) uses column c, (r,0) uses row r, and (r,c) uses K's diagonal starting at
    ''' 1-based (r,c).
    ''' </summary>
    Private Function Diag(ByVal K(,) As Double, ByVal m As Short, ByVal CommantM As Short, ByVal CommantN As Short, ByRef Ret(,) As Double) As Short
        Dim i As Short
        Dim j As Short
        Dim N As Short
        Dim index As Short
        N = K.Length / m
        If CommantM < 0 Or CommantN < 0 Or CommantM > m Or CommantN > N Then
            Return 0 '其中一项为负数,其中一项超过所取的第一数
        ElseIf CommantM = 0 Then
            If CommantN = 0 Then
                ' The whole-matrix case needs m*N diagonal slots; index is reused as the running
                ' diagonal position, and its final value m*N becomes the return value.
                index = m * N - 1
                ReDim Ret(index, index)
                index = 0
                N = N - 1
                For i = 0 To m - 1
                    For j = 0 To N
                        Ret(index, index) = K(i, j)
                        index = index + 1
                    Next j
                Next i
            Else
                index = m
                m = m - 1
                CommantN = CommantN - 1
                ReDim Ret(m, m)
                For i = 0 To m
                    Ret(i, i) = K(i, CommantN)
                Next i
            End If
        ElseIf CommantN = 0 Then
            index = N
            N = N - 1
            CommantM = CommantM - 1
            ReDim Ret(N, N)
            For i = 0 To N
                Ret(i, i) = K(CommantM, i)
            Next i
        Else
            ' The diagonal from (r,c) holds min(m - r, N - c) + 1 elements, and this minimum is
            ' the upper index for that many. Example: 3×4 K with (2,1) gives min(1,3) = 1, so Ret
            ' is 2×2 holding K(1,0) and K(2,1), and 2 is returned.
            index = m - CommantM
            i = N - CommantN
            If index > i Then
                index = i
            End If
            ReDim Ret(index, index)
            '已经对m和n处理
            index = 0
            i = CommantM - 1
            j = CommantN - 1
            ' The loop is bounded by both edges; the ReDim above already fits the shorter one.
            Do While i < m
                If j < N Then
                    Ret(index, index) = K(i, j)
                    index = index + 1
                    j = j + 1
                    i = i + 1
                Else
                    Exit Do
                End If
            Loop
        End If
        Return index
    End Function

    ''' <summary>
    ''' Fills a retm×retn ret from K (km rows), leaving unused positions at 0 from the ReDim. With
    ''' Is1 it copies the overlapping top-left block, dropping rows or columns beyond either size.
    ''' Otherwise it reshapes, reading K row by row and writing ret row by row. Example: K = [1 2 3;
    ''' 4 5 6] into 3×2 without Is1 gives [1 2; 3 4; 5 6].
    ''' </summary>
    Private Sub disp2(ByVal K(,) As Double, ByVal km As Short, ByVal retm As Short, ByVal retn As Short, _
                      ByVal Is1 As Boolean, ByRef ret(,) As Double)
        '采用列截取数据
        Dim i, j As Integer, n1 As Integer
        ' km, retm, retn and n1 all become upper indices from here on.
        n1 = K.Length / km - 1
        km = km - 1
        retm = retm - 1
        retn = retn - 1
        ReDim ret(retm, retn)
        If Is1 Then
            ' Clamping to the smaller of the two sizes keeps either array from being indexed past
            ' its end.
            If km > retm Then
                km = retm
            End If
            If n1 > retn Then
                n1 = retn
            End If
            For i = 0 To km
                For j = 0 To n1
                    ret(i, j) = K(i, j)
                Next j
            Next i
        Else '按数取数。
            Dim m1, m2 As Integer
            m1 = 0
            m2 = 0
            For i = 0 To retm
                For j = 0 To retn
                    ret(i, j) = K(m1, m2)
                    m2 = m2 + 1
                    ' When a source row runs out, copying goes on with the next source row and
                    ' stops once the source rows are used up.
                    If m2 > n1 Then
                        m1 = m1 + 1
                        m2 = 0
                        If m1 > km Then
                            ' Exit For only leaves the column loop; the same test below leaves the
                            ' row loop.
                            Exit For
                        End If
                    End If
                Next j
                If m1 > km Then
                    Exit For
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Redraws the display for n1 = 1 (square matrices) or -1 (non-square ones) and ignores other
    ''' values. It clears RichTextBox_math1 and calls DispSyms for indexes from SymsMath.Length \ 2
    ''' - 1 down to 1. It then passes each matching Math1 entry to 显示矩阵, which writes the same data
    ''' back to its slot before printing.
    ''' </summary>
    Private Sub disp1(ByVal n1 As Integer)
        If n1 = 1 Or n1 = -1 Then
            Dim K(,) As Double
            Dim i As Integer, j As Integer
            RichTextBox_math1.Clear()
            i = Me.SymsMath.Length \ 2
            Do While i > 1
                i = i - 1
                DispSyms(i)
            Loop
            i = 0
            j = Me.Math1.Length
            ReDim K(0, 0)
            If n1 = 1 Then  '显示赋值方阵
                Do While i < j
                    Math1(i).GetK(K)
                    ' A matrix is square when its element count divided by its row count equals
                    ' that row count.
                    If (K.Length / Math1(i).m) = Math1(i).m Then
                        显示矩阵(K, Math1(i).m, i)
                    End If
                    i = i + 1
                Loop
                ' The placeholder text appears only if neither DispSyms nor 显示矩阵 wrote anything.
                If RichTextBox_math1.Text = "" Then
                    RichTextBox_math1.Text = "系统还没有方阵变量"
                End If
            Else
                Do While i < j
                    Math1(i).GetK(K)
                    If (K.Length / Math1(i).m) <> Math1(i).m Then
                        显示矩阵(K, Math1(i).m, i)
                    End If
                    i = i + 1
                Loop
                If RichTextBox_math1.Text = "" Then
                    RichTextBox_math1.Text = "系统还没有非方阵变量"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rounds every element of K1 (m1 rows) to a whole number through its text form and writes it
    ''' into ret, which has the same shape.
    ''' </summary>
    Private Sub Int1(ByVal K1(,) As Double, ByVal m1 As Short, ByRef ret(,) As Double)
        Dim i As Short
        Dim j As Short
        Dim kk As Short
        Dim b As String
        Dim n As Short
        n = K1.Length / m1 - 1
        m1 = m1 - 1
        ReDim ret(m1, n)
        For i = 0 To m1 '行数
            For j = 0 To n '列数
                b = K1(i, j).ToString
                kk = InStrRev(b, "E") '科学计数
                ' Plain text goes through CLng, which rounds halves to even: 2.5 gives 2 and 3.5
                ' gives 4.
                If kk = 0 Then
                    ret(i, j) = CLng(b)
                Else
                    ' In E notation the mantissa is scaled first and then rounded, since CLng
                    ' cannot hold 1.2E+20. Example: 1.5E-05 becomes 0.
                    ret(i, j) = CDbl(Mid(b, 1, kk - 1))
                    ' kk is the 1-based position of "E", so the mantissa is the text before it and
                    ' the exponent the text after it, sign included; for example, "-05" is read by
                    ' CInt as -5.
                    b = Mid(b, kk + 1, b.Length - kk)
                    ret(i, j) = Math.Round(ret(i, j) * 10 ^ CInt(b))
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Raises a square k1 (m rows) to the n-th power into ret and returns True. An n below 1 or a
    ''' non-square k1 returns False with ret untouched. m is turned into the last index before
    ''' Pow1_Call, which expects that form.
    ''' </summary>
    Private Function Pow1(ByVal k1(,) As Double, ByVal m As Integer, ByVal n As Integer, ByRef ret(,) As Double) As Boolean
        If n < 1 Or Not (m * m = k1.Length) Then
            Return False
        Else
            m = m - 1
            ReDim ret(m, m)
            Pow1_Call(k1, n, m, ret)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Exponentiation by squaring: ret gets k^n using about log2(n) products from
    ''' Run_Function.Math_Matrix_Mul, which is given the row count m + 1. For n = 1, ret is simply
    ''' k. Odd n uses k^n = (k²)^((n-1)/2) · k, and even n uses k^n = (k²)^(n/2).
    ''' </summary>
    Private Sub Pow1_Call(ByVal k(,) As Double, ByVal n As Integer, ByVal m As Integer, ByRef ret(,) As Double)
        If n <= 1 Then
            ret = k
        ElseIf n Mod 2 = 1 Then
            Dim i, j As Integer
            Dim ret1(,) As Double
            ReDim ret1(0, 0)
            ' Example n = 5: n becomes 2, ret1 = k², the recursive call gives k⁴, and the product
            ' with k gives k⁵. For n = 3 the shortcut multiplies k² by k directly.
            n = n - 1
            n = n \ 2

            Run_Function.Math_Matrix_Mul(k, k, m + 1, ret1)

            If n = 1 Then
                Run_Function.Math_Matrix_Mul(ret1, k, m + 1, ret)
            Else
                Pow1_Call(ret1, n, m, ret)

                ' The product is built in ret1, apart from its input ret, and then copied back
                ' element by element into ret.
                Run_Function.Math_Matrix_Mul(ret, k, m + 1, ret1)
                For i = 0 To m
                    For j = 0 To m
                        ret(i, j) = ret1(i, j)
                    Next j
                Next i
            End If
        Else
            Dim i, j As Integer
            Dim ret1(,) As Double
            ReDim ret1(0, 0)
            ' Example n = 6: ret = k², n becomes 3, and the call computes (k²)³ = k⁶ into ret1,
            ' which is copied into ret. For n = 2, ret = k² is already the answer.
            Run_Function.Math_Matrix_Mul(k, k, m + 1, ret)
            n = n \ 2
            If n > 1 Then
                Pow1_Call(ret, n, m, ret1)
                For i = 0 To m
                    For j = 0 To m
                        ret(i, j) = ret1(i, j)
                    Next j
                Next i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the Number-th largest (IsMax) or Number-th smallest element of K (m rows). It copies
    ''' all elements into data, sorts them ascending and indexes from the top or the bottom. Number
    ''' must lie between 1 and the element count. Example: [4 1; 3 2] with Number 2 sorts to [1 2 3
    ''' 4] and returns 3 for max, 2 for min.
    ''' </summary>
    Private Function Max_Min(ByVal K(,) As Double, ByVal m As Short, ByVal Number As Short, ByVal IsMax As Boolean) As Double
        Dim N As Short
        N = K.Length \ m
        Dim data(m * N - 1) As Double
        Dim i, j, index As Short
        Dim temp As Double
        Dim IsChange As Boolean
        Dim Gap As Short

        index = 0
        For i = 0 To m - 1
            For j = 0 To N - 1
                data(index) = K(i, j)
                index = index + 1
            Next j
        Next i
        ' m now holds the element count, used as the sort bound and for the top index below.
        m = m * N
        i = 0

        ' For fewer than 26 elements, each position i is compared with every later position and
        ' swapped when larger, so after pass i data(i) holds the smallest remaining value.
        If K.Length < 26 Then '数小于26时采用插入法
            Do While i < m
                j = i + 1
                Do While j < m
                    If data(i) > data(j) Then
                        temp = data(i)
                        data(i) = data(j)
                        data(j) = temp
                    End If
                    j = j + 1
                Loop
                i = i + 1
            Loop
        Else '希尔排序
            ' Gap sort: passes swap out-of-order pairs Gap apart until a pass changes nothing,
            ' then Gap halves. The last stage at Gap 1 repeats until no swap happens, which leaves
            ' data fully ascending.
            Gap = (m + 1) \ 2
            IsChange = True
            Do While IsChange
                IsChange = False
                For i = 0 To m - Gap - 1
                    If data(i) > data(Gap + i) Then
                        IsChange = True
                        temp = data(i)
                        data(i) = data(Gap + i)
                        data(Gap + i) = temp
                    End If
                Next i
                If IsChange = False Then
                    Gap = Gap \ 2
                    If Gap = 0 Then
                        Exit Do
                    End If
                    IsChange = True
                End If
            Loop
        End If
        ' data(m - Number) counts from the top, so Number 1 gives data(m - 1), the maximum.
        If IsMax Then
            Return data(m - Number)
        Else
            Return data(Number - 1)
        End If
    End Function

    ''' <summary>
    ''' Returns the sum of every element of K (m1 rows) raised to number, and sets IsScu to report
    ''' success. Example: [1 2; 3 4] with number 2 gives 30. IsScu is False when the sum's text
    ''' equals "非数字" or the loop throws. A negative element with a fractional power such as 0.5
    ''' yields NaN.
    ''' </summary>
    Private Function sun(ByVal K(,) As Double, ByVal m1 As Short, ByVal number As Double, ByRef IsScu As Boolean) As Double
        Dim i, j, n As Short
        n = K.Length / m1
        Dim RetData As Double
        Try
            RetData = 0
            For i = 0 To m1 - 1
                For j = 0 To n - 1
                    RetData = RetData + K(i, j) ^ number
                Next j
            Next i
            If RetData.ToString = "非数字" Then
                IsScu = False
            Else
                IsScu = True
            End If
        Catch ex As Exception
            IsScu = False
        End Try
        Return RetData
    End Function

    ''' <summary>
    ''' p-norm over all elements: (sum of |x|^Type)^(1/Type). Example: 3 and 4 with Type 2 give 5.
    ''' </summary>
    Private Function norm(ByVal arry(,) As Double, ByVal m1 As Integer, ByVal Type As Short) As Double
        Dim i, j, n As Integer
        ' n becomes the last column index and m1 the last row index, so every element enters the
        ' sum.
        n = arry.Length / m1 - 1
        m1 = m1 - 1
        i = 0
        j = 0
        norm = 0
        For i = 0 To m1
            For j = 0 To n
                norm = norm + Math.Abs(arry(i, j)) ^ Type
            Next j
        Next i
        ' Type 1 gives the plain sum of absolute values; the root uses Double division 1.0#/Type.
        norm = norm ^ (1.0# / Type)
    End Function

    ''' <summary>
    ''' Sets erro to the square root of the summed squared differences between a and b, i.e. the
    ''' distance between them, and returns True. Unequal lengths, or unequal sizes from
    ''' Run_Function.Math_Matrix_GetSize, return False with erro untouched. Example: [1 2] and [4 6]
    ''' give 5.
    ''' </summary>
    Private Function norm2(ByVal a(,) As Double, ByVal b(,) As Double, ByRef erro As Double) As Boolean
        '以第一个矩阵L_2范数为基础计算
        If a.Length <> b.Length Then
            Return False
        End If
        Dim i As Short
        Dim j As Short
        Dim m As Short
        Dim N As Short
        ' The size from Math_Matrix_GetSize serves as the row count, so the column bound below is
        ' the length divided by it.
        m = Run_Function.Math_Matrix_GetSize(a)
        N = Run_Function.Math_Matrix_GetSize(b)
        If N <> m Then
            Return False
        End If
        erro = 0
        N = a.Length / m - 1
        m = m - 1
        For i = 0 To m
            For j = 0 To N
                erro = erro + (a(i, j) - b(i, j)) * (a(i, j) - b(i, j))
            Next j
        Next i
        erro = erro ^ 0.5
        Return True
    End Function

    ''' <summary>
    ''' Stores K with m rows into Math1(number), where -1 means slot 0. When IsDispConstant is set,
    ''' it appends the matrix text to RichTextBox_math1: a line with the name and " =", then "["
    ''' with each row on its own line, closed by " ]". IsHighlightF is switched off during output
    ''' and restored on both exits that follow.
    ''' </summary>
    Private Sub 显示矩阵(ByVal K(,) As Double, ByVal m As Integer, ByVal number As Integer)
        Dim i As Integer
        Dim IsHighlightF2 As Boolean '储存是否显示处理过程函数标识的值
        Dim j, N, n1 As Integer
        Dim result As String
        Dim temp As String
        Dim exponent As String
        Dim wei As Integer '小数点后的数
        N = K.Length \ m
        If number = -1 Then
            number = 0
        End If
        Math1(number).m = m
        Math1(number).SetK(K)
        ' Storing happens before this test, so a matrix that is not shown still updates its slot.
        If IsDispConstant = False Then '不显示常量矩阵尽快返回
            Exit Sub
        End If
        IsHighlightF2 = IsHighlightF
        IsHighlightF = False
        m = m - 1
        N = N - 1
        result = vbCrLf + Math1(number).Name + " =" + vbCrLf + "["
        n1 = 0
        For i = 0 To m
            For j = 0 To N
                ' A NaN ends the output with a message; text already flushed stays in the box
                ' while the rest is dropped.
                If Double.IsNaN(K(i, j)) Then
                    DispContant("计算出现非数字,请检查计算中是否会出现除0,或者开负数次方的情形……")
                    IsHighlightF = IsHighlightF2
                    Exit Sub
                Else
                    If Double.PositiveInfinity = K(i, j) Then
                        If j > 0 Then
                            temp = "    inf             "
                        Else
                            temp = "inf"
                        End If
                    ElseIf Double.NegativeInfinity = K(i, j) Then
                        If j > 0 Then
                            temp = "   -inf             "
                        Else
                            temp = "-inf"
                        End If
                    Else
                        ' The magnitude is padded or cut to 16 characters so that columns line up,
                        ' and the sign is added afterwards. For example, "12" becomes "12." plus
                        ' 13 zeros, and "0.5" is padded with zeros. A longer decimal is cut, not
                        ' rounded, at 16 characters.
                        temp = Math.Abs(K(i, j)).ToString
                        If temp.Length <> 16 Then
                            wei = temp.IndexOf("E")
                            If wei = -1 Then
                                wei = temp.IndexOf(".")
                                If wei = -1 Then
                                    temp = temp + "." + StrDup(15 - temp.Length, "0")
                                ElseIf temp.Length > 16 Then
                                    temp = Mid(temp, 1, 16)
                                Else
                                    temp = temp + StrDup(16 - temp.Length, "0")
                                End If
                            Else
                                ' exponent runs from "E" to the end, e.g. "E-05". The mantissa is
                                ' padded or cut to leave room for it, so 1.5E-05 becomes
                                ' "1.5000000000E-05".
                                exponent = Mid(temp, wei + 1, temp.Length - wei)
                                If temp.Length > 16 Then
                                    temp = Mid(temp, 1, 16 - exponent.Length)
                                ElseIf wei = 1 Then
                                    temp = Mid(temp, 1, 1) + "." + StrDup(14 - exponent.Length, "0")
                                Else
                                    temp = Mid(temp, 1, wei)
                                    temp = temp + StrDup(16 - temp.Length - exponent.Length, "0")
                                End If
                                temp = temp + exponent
                            End If
                        End If

                        ' The first column gets a one-character sign slot and later columns four
                        ' leading characters, separating cells within a row.
                        If j > 0 Then
                            If K(i, j) < 0.0# Then
                                temp = "   -" + temp
                            Else
                                temp = "    " + temp
                            End If
                        Else
                            If K(i, j) < 0.0# Then
                                temp = "-" + temp
                            Else
                                temp = " " + temp
                            End If
                        End If
                    End If
                End If
                result = result + temp
                ' About every 4097 elements the text so far is appended and Application.DoEvents
                ' lets the form process messages, so large matrices do not build one huge string.
                If n1 > 4096 Then
                    n1 = 0
                    Me.RichTextBox_math1.AppendText(result)

                    Application.DoEvents()
                    result = ""
                Else
                    n1 = n1 + 1
                End If
            Next j
            If i < m Then
                result = result & vbCrLf + " "
            Else
                result = result & " ]"
            End If
        Next i
        Me.RichTextBox_math1.AppendText(result)
        IsHighlightF = IsHighlightF2
    End Sub

    ''' <summary>
    ''' Parses a line such as "a = [1 2; 3 4]": the text after the last "[", minus its final
    ''' character, becomes the body, and the text before it gives the name. The constants e and pi
    ''' are replaced by their numeric values when they appear as whole words. Blank lines are then
    ''' removed, and the body and name go to the GetMatrix overload that takes text. When History is
    ''' set, the assignment is also appended to that file.
    ''' </summary>
    Private Sub 获得矩阵(ByVal Str1 As String)
        Str1 = StrConvSK(Str1).ToLower
        Dim wei As Integer

        wei = InStrRev(Str1, "[")
        If wei > 0 Then
            Dim retstr As String
            Dim tttt As Regex
            retstr = Mid(Str1, wei + 1, Str1.Length - wei - 1)
            Str1 = Mid(Str1, 1, wei - 1)
            retstr = RegReplace(retstr, "\be\b", Math.E.ToString)
            retstr = RegReplace(retstr, "\bpi\b", Math.PI.ToString)
            Str1 = Str1.Replace(" ", "")
            ' For "a=" the name is the text after the last line feed, without its trailing "=".
            ' Text with no "=" before "[" is named "ans" when it is empty or ends in a line feed,
            ' and is rejected otherwise.
            If Str1.EndsWith("=") Then
                wei = InStrRev(Str1, vbLf)
                Str1 = Trim(Mid(Str1, wei + 1, Str1.Length - 1 - wei))
                If NameIsApply(Str1) = False Then
                    Exit Sub
                ElseIf Str1 = "" Then
                    DispContant("=前面没有给变量赋值")
                    Exit Sub
                End If
            ElseIf Str1 = "" Or Str1.EndsWith(vbLf) Then
                Str1 = "ans"
            Else
                DispContant("构建矩阵不规范")
                Exit Sub
            End If
            If History <> "" Then
                My.Computer.FileSystem.WriteAllText(History, vbCrLf + Str1 + " = [ " + retstr + " ]", True)
            End If
            ' The first pattern empties whitespace-only lines in multiline mode; the second then
            ' drops empty lines together with their line feed.
            tttt = New Regex("(?m)^\s*$")
            retstr = tttt.Replace(retstr, "")
            tttt = New Regex("(?m)^\s*$\n")
            retstr = tttt.Replace(retstr, "")
            GetMatrix(retstr, Str1)
        End If
    End Sub

    ''' <summary>
    ''' Divides every element of A (m rows) by the square root of the sum of all squares, giving a
    ''' matrix of length 1 in Ret. Example: [3 4] becomes [0.6 0.8]. An all-zero A leaves Ret all
    ''' zeros from the ReDim.
    ''' </summary>
    Private Sub Eye2(ByVal A(,) As Double, ByRef Ret(,) As Double, ByVal m As Integer)
        '求矩阵的单位向量
        Dim i, j As Integer
        Dim n As Integer, retvalue As Double
        n = A.Length / m
        retvalue = 0
        m = m - 1
        n = n - 1
        ReDim Ret(m, n)
        For i = 0 To m
            For j = 0 To n
                retvalue = retvalue + A(i, j) * A(i, j)
            Next j
        Next i
        ' The zero case skips the division, which would otherwise give NaN for 0/0.
        If retvalue = 0.0# Then
        Else
            retvalue = Sqrt(retvalue)
            For i = 0 To m
                For j = 0 To n
                    Ret(i, j) = A(i, j) / retvalue
                Next j
            Next i
        End If
    End Sub

End Class
