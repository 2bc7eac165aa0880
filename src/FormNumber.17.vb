' Each routine takes the names of matrix variables, or literal numbers, as strings, looks each
' name up with GetMathIndex in Math1, and usually flattens the values in row-major order. It then
' passes them to a Run_Function routine and writes the result into the Math1 slot that MathIndex
' gives for name_, setting m to the row count before SetK and then showing it with 显示矩阵. Any name
' that can't be resolved, or a literal that can't be parsed, is reported through DispContant and
' ends the call before anything is stored. Jordan finds eigenvalues, sorts them onto a diagonal
' and hands each run of equal values to JordanBlocks, which places the 1s above the diagonal.
Imports System.Math
Imports Calculator.ClassEquation


Partial Public Class FormNumber
    Inherits Form


    ''' <summary>三次样条函数</summary>
    ''' <param name="x">x数据的矩阵名称,只能是一行n列的表示由小到大递增的数据,最大为4</param>
    ''' <param name="y">y数据的矩阵名称,只能是一行n列,且其个数需要等于矩阵x里的个数</param>
    ''' <param name="y_StartDiff">起始点导数数值,可以为名称或者数值</param>
    ''' <param name="y_EndDiff">结束点的导数数值</param>
    ''' <param name="valse">矩阵数据,可以为一个数字,也可以是一个n行m维矩阵,每个数据都必须的的三个参数,即x,y,z,可以小于4,但不能大于4</param>
    ''' <param name="name_">输出结果的矩阵名称,只能是字母数字,不能带有其他符号</param>
    Private Sub Spline3(ByVal x As String, ByVal y As String, ByVal y_StartDiff As String, ByVal y_EndDiff As String, ByVal valse As String, ByVal name_ As String)
        Dim i As Integer, j As Integer, k As Integer, m As Integer, n As Integer
        Dim ret(,) As Double, data(,) As Double, data1(0, 0) As Double, data2(0, 0) As Double, myret() As Double
        Dim startDiff As Double, endDiff As Double
        ReDim data(0, 0), myret(0)
        i = GetMathIndex(x)
        If i = -1 Then Call DispContant("无法识别的矩阵变量:" & x) : Exit Sub
        Math1(i).GetK(data)
        m = Math1(i).m
        ' n is the column upper bound: total count divided by row count, minus 1. For example, a
        ' 1×4 x gives m = 1 and Length = 4, so n = 3, and then m becomes 0.
        n = data.Length \ m - 1
        m = m - 1
        ' data1 is a single column holding every x value in row-major order; data2 below is built
        ' the same way from y.
        ReDim data1(data.Length - 1, 0)
        k = 0
        For i = 0 To m
            For j = 0 To n
                data1(k, 0) = data(i, j)
                k = k + 1
            Next
        Next
        i = GetMathIndex(y)
        If i = -1 Then Call DispContant("无法识别的矩阵变量:" & y) : Exit Sub
        Math1(i).GetK(data)
        ' y must have the same element count and the same row count as x, so both flatten to the
        ' same number of points.
        If data.Length <> data1.Length Or m <> Math1(i).m - 1 Then Call DispContant("矩阵变量维数不一致:" & x & "、" & y) : Exit Sub
        ReDim data2(data1.Length - 1, 0)
        k = 0
        For i = 0 To m
            For j = 0 To n
                data2(k, 0) = data(i, j)
                k = k + 1
            Next
        Next
        '处理导数部分
        i = GetMathIndex(y_StartDiff)
        If i = -1 Then
            Try
                startDiff = CDbl(y_StartDiff)
            Catch ex As Exception
                Call DispContant("错误的导数数值:" & y_StartDiff) : Exit Sub
            End Try
        Else
            Math1(i).GetK(data)
            If data.Length <> 1 Then Call DispContant("错误的导数数值:" & y_StartDiff & ",当其为矩阵变量时只能由一个数据.") : Exit Sub
            startDiff = data(0, 0)
        End If
        i = GetMathIndex(y_EndDiff)
        If i = -1 Then
            Try
                endDiff = CDbl(y_EndDiff)
            Catch ex As Exception
                Call DispContant("错误的导数数值:" & y_EndDiff) : Exit Sub
            End Try
        Else
            Math1(i).GetK(data)
            If data.Length <> 1 Then Call DispContant("错误的导数数值:" & y_EndDiff & ",当其为矩阵变量时只能由一个数据.") : Exit Sub
            endDiff = data(0, 0)
        End If
        '开始处理给定的数据量
        i = GetMathIndex(valse)
        ' A literal evaluation point leaves data as 1×1 and m = n = 0, so the write-back loop
        ' below fills a single cell. A matrix instead leaves data holding its own values, which
        ' the results overwrite in place, giving the output the same shape as valse.
        If i = -1 Then
            Try
                myret(0) = CDbl(valse)
            Catch ex As Exception
                Call DispContant("无法识别的变量:" & valse) : Exit Sub
            End Try
            m = 0
            n = 0 : ReDim data(0, 0)
        Else
            Math1(i).GetK(data)
            m = Math1(i).m
            n = data.Length \ m - 1
            m = m - 1
            j = 0
            ReDim myret(data.Length - 1)
            For i = 0 To m
                For k = 0 To n
                    myret(j) = data(i, k)
                    j = j + 1
                Next
            Next
        End If
        ReDim ret(0, 0)
        ' The point count passed is data1.Length, and the results come back one per entry of myret
        ' as the column ret(j, 0).
        If Run_Function.Math_Matrix_Spline3(data1, data2, startDiff, endDiff, data1.Length, myret, ret) Then
            j = 0
            For i = 0 To m
                For k = 0 To n
                    data(i, k) = ret(j, 0)
                    j = j + 1
                Next
            Next
            ' The results are stored in valse's layout, with m + 1 rows.
            i = MathIndex(name_)
            Math1(i).m = m + 1
            Math1(i).SetK(data)
            Call 显示矩阵(data, m + 1, i)
        Else
            Call DispContant("函数执行有误.请仔细检查第一个矩阵变量的数据是否超过4个,且其大小是否按由小到大排列,且没有重复的数据出现!")
        End If
    End Sub

    ''' <summary>稀疏矩阵的求秩和求解</summary>
    ''' <param name="data_">数据矩阵,只能为一行,其长度需要和col_,row_的长度一致</param>
    ''' <param name="col_">列下标矩阵</param>
    ''' <param name="row_">行下标矩阵</param>
    ''' <param name="b_">矩阵b,A*x=b.IsRank大于0时为一个数字(可以为空),否则为矩阵变量名称</param>
    ''' <param name="name_">运算结果的矩阵名称</param>
    ''' <param name="IsRank">1:求稀疏矩阵的秩;0:用高斯消去法求解A*x=b</param>
    Private Sub SparseMatrixSolve_Or_Rank(ByVal data_ As String, ByVal col_ As String, ByVal row_ As String, ByVal b_ As String, ByVal name_ As String, ByVal IsRank As Short)
        Dim i As Integer, j As Integer, k As Integer, m As Integer, n As Integer
        Dim ret(,) As Double, dataA() As Double, b() As Double, col() As Integer, row() As Integer
        ReDim ret(0, 0), dataA(0), b(0), col(0), row(0)
        i = GetMathIndex(data_)
        If i = -1 Then Call DispContant("无法识别的矩阵变量:" & data_) : Exit Sub
        Math1(i).GetK(ret)
        m = Math1(i).m
        ' m and n keep data_'s shape here; col_ and row_ are checked against it and flattened with
        ' the same loops.
        n = ret.Length \ m - 1
        m = m - 1
        ReDim dataA(ret.Length - 1)
        k = 0
        For i = 0 To m
            For j = 0 To n
                dataA(k) = ret(i, j)
                k = k + 1
            Next
        Next
        i = GetMathIndex(col_)
        If i = -1 Then Call DispContant("无法识别的矩阵变量:" & col_) : Exit Sub
        Math1(i).GetK(ret)
        ' The column and row index matrices must match data_ both in element count and in row
        ' count.
        If ret.Length <> dataA.Length Or Math1(i).m <> m + 1 Then Call DispContant("矩阵变量维数不一致:" & col_) : Exit Sub
        ReDim col(dataA.Length - 1)
        k = 0
        For i = 0 To m
            For j = 0 To n
                col(k) = ret(i, j)
                k = k + 1
            Next
        Next
        i = GetMathIndex(row_)
        If i = -1 Then Call DispContant("无法识别的矩阵变量:" & row_) : Exit Sub
        Math1(i).GetK(ret)
        If ret.Length <> dataA.Length Or Math1(i).m <> m + 1 Then Call DispContant("矩阵变量维数不一致:" & row_) : Exit Sub
        ReDim row(dataA.Length - 1)
        k = 0
        For i = 0 To m
            For j = 0 To n
                row(k) = ret(i, j)
                k = k + 1
            Next
        Next
        ' For the rank, b_ is an optional number; when it is empty, b(0) keeps the 0 it got from
        ' ReDim.
        If IsRank > 0 Then
            If b_ <> "" Then
                Try
                    b(0) = CDbl(b_)
                Catch ex As Exception
                    Call DispContant("无法识别的数字变量:" & b_) : Exit Sub
                End Try
            End If
        Else
            i = GetMathIndex(b_)
            If i = -1 Then Call DispContant("无法识别的矩阵变量:" & b_) : Exit Sub
            Math1(i).GetK(ret)
            ' m and n are overwritten with b's shape, and ret still holds b's values, so the
            ' solution is later written over b's layout.
            m = Math1(i).m
            n = ret.Length \ m - 1
            m = m - 1
            ReDim b(ret.Length - 1)
            k = 0
            For i = 0 To m
                For j = 0 To n
                    b(k) = ret(i, j)
                    k = k + 1
                Next
            Next
        End If
        If IsRank = 1 Then
            Dim rank_ As Double = 0
            If Run_Function.Math_Matrix_Sparse_Rank(dataA, col, row, b(0), rank_) Then
                ' The rank is stored as a 1×1 matrix, with m already set to the row count of 1.
                ReDim ret(0, 0) : ret(0, 0) = rank_ : m = 1
            Else
                Call DispContant("运算出错.请仔细检查稀疏矩阵求秩格式是否正确.") : Exit Sub
            End If
        ElseIf IsRank = 0 Then
            Dim myret(,) As Double
            ReDim myret(0, 0)
            ' The solution comes back as a column myret(k, 0) and is laid row-major into ret,
            ' which has b's shape; m + 1 then turns the bound into a row count.
            If Run_Function.Math_Matrix_SparseSolveGauss(dataA, col, row, b, myret) Then
                k = 0
                For i = 0 To m
                    For j = 0 To n
                        ret(i, j) = myret(k, 0)
                        k = k + 1
                    Next
                Next
                m = m + 1
            Else
                Call DispContant("运算出错.请仔细检查稀疏矩阵求解格式是否正确.") : Exit Sub
            End If
        ElseIf IsRank = 2 Then
        End If
        i = MathIndex(name_)
        Math1(i).m = m
        Math1(i).SetK(ret)
        Call 显示矩阵(ret, m, i)
    End Sub

    ''' <summary>创建稀疏矩阵</summary>
    ''' <param name="k">数据矩阵名称</param>
    ''' <param name="c">列矩阵名称</param>
    ''' <param name="r">行矩阵名称</param>
    ''' <param name="col_max">列的最大数值</param>
    ''' <param name="row_max">行的最大数值</param>
    ''' <param name="name_">运算后的结果的矩阵表示.当它为col,或者row时,多加一个“_”,表示返回其的列矩阵或者行矩阵,否则,返回数据矩阵</param>
    Private Sub SparseCreate(ByVal k As String, ByVal c As String, ByVal r As String, ByVal col_max As String, ByVal row_max As String, ByVal name_ As String)
        Dim i As Integer, j As Integer, m As Integer, n As Integer, data(,) As Double
        ReDim data(0, 0)
        i = GetMathIndex(k)
        If i = -1 Then Call DispContant("无法识别的矩阵变量:" & k) : Exit Sub
        m = Math1(i).m
        Math1(i).GetK(data)
        ' Here n is the column count itself, not its upper bound.
        n = data.Length \ m
        Dim data1(,) As Double, col_max1 As Integer
        Dim data2(,) As Double
        ' With no column matrix given, the dense matrix k is compressed into three 1-row matrices:
        ' the nonzero values, their 1-based column indices and their 1-based row indices.
        If c = "" Then
            col_max1 = 0
            m = m - 1
            n = n - 1
            For i = 0 To m
                For j = 0 To n
                    If data(i, j) <> 0 Then col_max1 = col_max1 + 1
                Next
            Next
            ' The nonzero count becomes the upper bound of the three output rows.
            col_max1 = col_max1 - 1
            ReDim data1(0, col_max1)
            ReDim data2(0, col_max1)
            Dim data_(,) As Double
            ReDim data_(0, col_max1)
            col_max1 = 0
            ' The scan is row by row, so entries come out ordered by row, then column. For
            ' example, [[0,5],[7,0]] gives values [5,7], col [2,1] and row [1,2].
            For i = 0 To m
                For j = 0 To n
                    If data(i, j) <> 0 Then
                        data_(0, col_max1) = data(i, j)
                        data1(0, col_max1) = j + 1
                        data2(0, col_max1) = i + 1
                        col_max1 = col_max1 + 1
                    End If
                Next
            Next
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(data_)
            Call 显示矩阵(data_, 1, i)
            ' The values go to name_, the columns to "col" and the rows to "row"; when name_ is
            ' itself "col" or "row", that list is written to "col_" or "row_" instead so it does
            ' not overwrite the values.
            If name_ = "col" Then
                k = "col_"
            Else
                k = "col"
            End If
            i = MathIndex(k)
            Math1(i).m = 1
            Math1(i).SetK(data1)
            Call 显示矩阵(data1, 1, i)
            If name_ = "row" Then
                k = "row_"
            Else
                k = "row"
            End If
            i = MathIndex(k)
            Math1(i).m = 1
            Math1(i).SetK(data2)
            Call 显示矩阵(data2, 1, i)
        Else
            Dim col(,) As Double, col_max2 As Integer
            Dim row(,) As Double, row_max2 As Integer
            col_max2 = 0
            ReDim col(0, 0)
            row_max2 = 0
            ReDim row(0, 0)
            i = GetMathIndex(c)
            If i = -1 Then Call DispContant("无法识别的矩阵变量:" & c) : Exit Sub
            Math1(i).GetK(col)
            ' The index matrices must match k in element count and in row count.
            If col.Length <> data.Length Or m <> Math1(i).m Then
                Call DispContant("无矩阵维数不一致:" & c) : Exit Sub
            End If
            For i = 0 To m - 1
                For j = 0 To n - 1
                    If col(i, j) < 1 Then
                        Call DispContant(c & "矩阵里的下标数据不能小于1") : Exit Sub
                    End If
                    ' The largest index seen sets the default column count, and likewise for rows
                    ' below.
                    If CInt(col(i, j)) > col_max2 Then col_max2 = CInt(col(i, j))
                Next
            Next
            i = GetMathIndex(r)
            If i = -1 Then Call DispContant("无法识别的矩阵变量:" & r) : Exit Sub
            Math1(i).GetK(row)
            If row.Length <> data.Length Or m <> Math1(i).m Then
                Call DispContant("无矩阵维数不一致:" & r) : Exit Sub
            End If
            For i = 0 To m - 1
                For j = 0 To n - 1
                    If row(i, j) < 1 Then
                        Call DispContant(r & "矩阵里的下标数据不能小于1") : Exit Sub
                    End If
                    If CInt(row(i, j)) > row_max2 Then row_max2 = CInt(row(i, j))
                Next
            Next
            ' An explicit size may enlarge the matrix, but it must be at least the largest index
            ' given.
            If col_max <> "" Then
                Dim max_ As Integer
                Try
                    max_ = CInt(col_max)
                Catch ex As Exception
                    Call DispContant("错误的数字变量:" & col_max) : Exit Sub
                End Try
                If col_max2 > max_ Then
                    Call DispContant("矩阵设置的列数的维数小于给定的列里的最大值:" & col_max2.ToString) : Exit Sub
                Else
                    col_max2 = max_
                End If
            End If
            If row_max <> "" Then
                Dim max_ As Integer
                Try
                    max_ = CInt(row_max)
                Catch ex As Exception
                    Call DispContant("错误的数字变量:" & row_max) : Exit Sub
                End Try
                If row_max2 > max_ Then
                    Call DispContant("矩阵设置的行数的维数小于给定的行里的最大值:" & row_max2.ToString) : Exit Sub
                Else
                    row_max2 = max_
                End If
            End If
            col_max2 = col_max2 - 1
            row_max2 = row_max2 - 1
            ReDim data1((row_max2), (col_max2))
            m = m - 1
            n = n - 1
            For i = 0 To m
                For j = 0 To n
                    ' Each value goes to (row - 1, col - 1), and cells that are never named stay
                    ' 0. If two entries share an index pair, the one later in row-major order
                    ' wins.
                    data1(row(i, j) - 1, col(i, j) - 1) = data(i, j)
                Next
            Next
            ' The row bound is turned back into a row count for m.
            row_max2 = row_max2 + 1
            i = MathIndex(name_)
            Math1(i).m = row_max2
            Math1(i).SetK(data1)
            Call 显示矩阵(data1, row_max2, i)
        End If
    End Sub


    ''' <summary>Schur分解函数</summary>
    ''' <param name="k">矩阵</param>
    ''' <param name="loopnumber">循环次数</param>
    ''' <param name="erro">容许误差的0控制个数.一般取10~16</param>
    ''' <param name="name_">矩阵名</param>
    Private Sub Schur(ByVal k As String, ByVal loopnumber As String, ByVal erro As String, ByVal name_ As String)
        Dim i As Integer, j As Integer, data(,) As Double, b As Double, ret(0, 0) As Double
        ReDim data(0, 0)
        i = GetMathIndex(k)
        If i = -1 Then Call DispContant("无法识别的矩阵变量:" & k) : Exit Sub
        Math1(i).GetK(data)
        ' i is reused as the matrix order; the matrix is square only when order² equals the
        ' element count.
        i = Math1(i).m
        If i * i <> data.Length Then Call DispContant("只支持方阵的Schur分解:" & k) : Exit Sub
        Try
            j = CInt(loopnumber)
        Catch ex As Exception
            Call DispContant("错误的循环次数:" & loopnumber) : Exit Sub
        End Try
        Try
            ' The zero-control count is parsed as an integer but held in the Double b.
            b = CInt(erro)
        Catch ex As Exception
            Call DispContant("错误的0控制变量:" & erro) : Exit Sub
        End Try
        ' The loop count is raised to at least 100, and a control value outside 1–16 falls back to
        ' 12; for example, erro "20" becomes 12.
        If j < 100 Then j = 100
        If b < 1 Or b > 16 Then b = 12
        If Run_Function.Math_Matrix_Schur(data, i, j, b, ret, False) Then
            j = MathIndex(name_)
            Math1(j).m = i
            Math1(j).SetK(ret)
            Call 显示矩阵(ret, i, j)
        Else
            Call DispContant("Schur分解失败.请仔细检查矩阵是否有误.")
        End If
    End Sub

    ''' <summary>求Jordan标准型的函数</summary>
    ''' <param name="k">矩阵</param>
    ''' <param name="m">矩阵大小</param>
    ''' <param name="ret">运算结果</param>
    ''' <returns>返回-1,表示矩阵的特征值不在实数域内</returns>
    Private Function Jordan(ByVal k(,) As Double, ByVal m As Integer, ByRef ret(,) As Double) As Short
        ' Returns 0 when the matrix is not square or the eigenvalues can't be found, -1 when any
        ' eigenvalue is complex (after showing the text form), and 1 when ret holds the real
        ' Jordan form.
        If m * m <> k.Length Then Return 0
        Dim i As Integer, j As Integer, b(,) As Double
        ReDim b(0, 0)
        If Run_Function.Math_Matrix_EigenValue(k, m, 1000, 10, b, False) = False Then Return 0
        ' Int2 gives k a new array, so the matrix is kept in a for the block sizes. From here
        ' each row of k is read as one eigenvalue, with column 0 the real part and column 1 the
        ' imaginary part.
        Dim a(,) As Double = k
        Call Int2(b, m, k)
        ' From here m is the upper index of the order.
        m = m - 1
        For i = 0 To m
            ' Setting i to -1 before Exit For keeps it as a flag, because leaving the loop this
            ' way does not advance i.
            If k(i, 1) <> 0 Then i = -1 : Exit For
        Next
        If i = -1 Then
            Dim str_ As String = ""
            ' Each row prints i leading zeros, the eigenvalue with its signed imaginary part, and
            ' m - i trailing zeros. For m = 1 and 1±2i this gives "[1+2i  0" and "0  1-2i]" on two
            ' lines.
            For i = 0 To m
                j = i
                While j > 0
                    j = j - 1
                    str_ = str_ & "0  "
                End While
                str_ = str_ & k(i, 0).ToString
                If k(i, 1) > 0 Then
                    str_ = str_ & "+" & k(i, 1).ToString & "i"
                ElseIf k(i, 1) < 0 Then
                    str_ = str_ & k(i, 1).ToString & "i"
                End If
                j = m - i
                While j > 0
                    j = j - 1
                    str_ = str_ & "  0"
                End While
                If i < m Then str_ = str_ & vbCrLf
            Next
            str_ = "[" & str_ & "]"
            Call DispContant("原矩阵在复数域内的约当标准型 =" & vbCrLf & str_)
            Return -1
        End If
        ' ret starts as an all-zero (m+1)×(m+1) matrix, so only the diagonal and the 1s from
        ' JordanBlocks are set.
        ReDim ret(m, m)
        ' Each pass swaps the smallest remaining real part into row i, using b(0,0) as a
        ' temporary, before putting it on the diagonal. For example, 3,1,2 becomes 1,3,2 in the
        ' first pass and 1,2,3 in the second.
        For i = 0 To m
            j = i
            While j < m
                j = j + 1
                If k(i, 0) > k(j, 0) Then
                    b(0, 0) = k(i, 0)
                    k(i, 0) = k(j, 0)
                    k(j, 0) = b(0, 0)
                End If
            End While
            ret(i, i) = k(i, 0)
        Next
        ' j marks where the current run of equal eigenvalues starts, and k(0,0) holds that run's
        ' value. JordanBlocks splits each run into its Jordan blocks. Example: eigenvalues 2, 2, 3
        ' give [[2,1,0],[0,2,0],[0,0,3]] for that matrix itself, but the diagonal for
        ' [[2,0,0],[0,2,0],[0,0,3]]. The comparison is exact, so values that differ only in the
        ' last digit form separate runs.
        j = -1
        For i = 0 To m
            If j = -1 Then
                k(0, 0) = ret(i, i)
                j = i
            Else
                If ret(i, i) <> k(0, 0) Then
                    ' The original matrix a, not k, is passed together with the order m + 1, since
                    ' k now holds eigenvalues.
                    JordanBlocks(a, m + 1, j, i - 1, ret)
                    j = i
                    k(0, 0) = ret(i, i)
                End If
            End If
        Next
        ' The last run is only closed after the loop, since no later value differs from it.
        JordanBlocks(a, m + 1, j, m, ret)
        Return 1
    End Function

    ''' <summary>
    ''' Puts the 1s of the Jordan blocks of the eigenvalue ret(s, s), whose run fills the diagonal
    ''' from s to e. With N = a - ret(s, s)·I, rank(N^(p-1)) - rank(N^p) blocks are p or more long;
    ''' the blocks are laid longest first. Example: the identity gives rank 0 at p = 1, so every
    ''' block is 1 long, and [[2,1],[0,2]] gives one block 2 long.
    ''' </summary>
    Private Sub JordanBlocks(ByVal a(,) As Double, ByVal n As Integer, ByVal s As Integer, ByVal e As Integer, ByRef ret(,) As Double)
        ' count is used from index 1 up to the run length; count(p) is the number of blocks of
        ' length p or more.
        Dim i, p, r, count(e - s + 1) As Integer
        ' Working on a copy leaves a unchanged for the next run's call.
        Dim nn(,) As Double = CType(a.Clone, Double(,)), pw(,) As Double
        For i = 0 To n - 1
            nn(i, i) -= ret(s, s)
        Next
        pw = nn
        ' r starts at n, the rank of N^0, so the first difference gives count(1), the total number
        ' of blocks.
        r = n
        For p = 1 To e - s + 1
            i = Run_Function.Math_Matrix_Rank(pw, 10)
            ' For a run of 3 where N has rank 1 and N² rank 0, count(1) = 2, count(2) = 1 and
            ' count(3) = 0: two blocks, of lengths 2 and 1.
            count(p) = r - i
            r = i
            Run_Function.Math_Matrix_Mul(pw, nn, n, pw)
        Next
        ' Block b has one 1 for each p from 2 on with count(p) >= b.
        p = s
        ' With the counts above and s = 0, e = 2, block 1 sets ret(0,1) = 1 and p ends at 2; block
        ' 2 adds nothing, so the result is one 2-block followed by one 1-block.
        For b As Integer = 1 To count(1)
            For i = 2 To e - s + 1
                ' The check p < e keeps every 1 inside this run's part of the diagonal.
                If count(i) >= b And p < e Then ret(p, p + 1) = 1 : p += 1
            Next
            ' Stepping past the block's last diagonal entry leaves a 0 between this block and the
            ' next.
            p += 1
        Next
    End Sub

    ''' <summary>黎曼函数,伯努利函数.εi函数的总函数</summary>
    ''' <param name="a">变量。可以为矩阵变量</param>
    ''' <param name="Type_">函数名。1:艾伽玛函数;2:B贝塔函数;3:黎曼zeta函数;4:伯努利数</param>
    ''' <param name="name_">矩阵名</param>
    Private Sub Ai_Bi_Zeta(ByVal a As String, ByVal Type_ As Short, ByVal name_ As String)
        Dim i As Integer, j As Integer, k As Integer, m As Integer, m1 As Integer
        Dim ret(,) As Double
        ReDim ret(0, 0)
        ' A literal number is handled as a 1×1 result; a matrix is mapped element by element with
        ' the same Type_ choice.
        i = GetMathIndex(a)
        If i = -1 Then
            Try
                ret(0, 0) = CDbl(a)
            Catch ex As Exception
                Call DispContant("无法识别的变量名称") : Exit Sub
            End Try
            m = 0
            If Type_ = 1 Then
                ret(0, 0) = Run_Function.Ai(ret(0, 0))
            ElseIf Type_ = 2 Then
                ret(0, 0) = Run_Function.Bi(ret(0, 0))
            ElseIf Type_ = 3 Then
                ret(0, 0) = Run_Function.Zeta(ret(0, 0))
            ElseIf Type_ = 4 Then
                If ret(0, 0) < 0 Then
                    Call DispContant("BernoulliNumber接收的参数必须是不小于0的整数") : Exit Sub
                End If
                ' CInt rounds a fractional argument to the nearest integer, with halves going to
                ' the even one, so 2.5 gives 2.
                ret(0, 0) = Run_Function.BernoulliNumber(CInt(ret(0, 0)))
            End If
        Else
            m = Math1(i).m
            ' The values are read directly from K1; the division gives the column count, and
            ' subtracting 1 turns it into the column upper bound m1.
            m1 = Math1(i).K1.Length / m - 1
            m = m - 1
            ReDim ret(m, m1)
            If Type_ = 1 Then
                For j = 0 To m
                    For k = 0 To m1
                        ret(j, k) = Run_Function.Ai(Math1(i).K1(j, k))
                    Next
                Next
            ElseIf Type_ = 2 Then
                For j = 0 To m
                    For k = 0 To m1
                        ret(j, k) = Run_Function.Bi(Math1(i).K1(j, k))
                    Next
                Next
            ElseIf Type_ = 3 Then
                For j = 0 To m
                    For k = 0 To m1
                        ret(j, k) = Run_Function.Zeta(Math1(i).K1(j, k))
                    Next
                Next
            ElseIf Type_ = 4 Then
                For j = 0 To m
                    For k = 0 To m1
                        ' A single negative entry ends the whole call, and nothing is stored for
                        ' name_.
                        If Math1(i).K1(j, k) < 0 Then
                            Call DispContant("BernoulliNumber接收的参数必须是不小于0的整数,而数据:" & Math1(i).K1(j, k).ToString() & "不符合") : Exit Sub
                        End If
                        ret(j, k) = Run_Function.BernoulliNumber(CInt(Math1(i).K1(j, k)))
                    Next
                Next
            End If
        End If

        ' m is the row upper bound in both branches, so m + 1 rows are stored.
        i = MathIndex(name_)
        Math1(i).m = m + 1
        Math1(i).SetK(ret)
        Call 显示矩阵(ret, m + 1, i)
    End Sub

    ''' <summary>Bessel函数</summary>
    ''' <param name="k1">Bessel函数的n。为一矩阵或者一个数字</param>
    ''' <param name="a1">Bessel函数的a</param>
    ''' <param name="n1">Bessel函数的类型.0:J函数，1:Y函数</param>
    ''' <param name="name_">矩阵名称</param>
    Private Sub Bessel(ByVal k1 As String, ByVal a1 As String, ByVal n1 As String, ByVal name_ As String)
        Dim n As Integer, i As Integer, j As Boolean
        Dim ret(0, 0) As Double
        ' A literal k1 becomes a 1×1 matrix with row count 1; a matrix variable supplies its data
        ' and its row count in i.
        i = GetMathIndex(k1)
        If i = -1 Then
            Try : ret(0, 0) = CDbl(k1) : Catch ex As Exception : Call DispContant("错误的变量:" & k1) : Exit Sub
            End Try
            i = 1
        Else
            Math1(i).GetK(ret) : i = Math1(i).m
        End If
        ' a1 is converted to the integer n that is passed as the last argument to the Bessel
        ' routine.
        Try : n = CInt(a1) : Catch ex As Exception : Call DispContant("错误的数字变量:" & a1) : Exit Sub
        End Try
        ' A type of 0 selects Bessel1, and any other integer selects Bessel2.
        Try : If CInt(n1) = 0 Then j = True Else j = False
        Catch ex As Exception
            Call DispContant("错误的数字变量:" & n1) : Exit Sub
        End Try
        If j = True Then Run_Function.Bessel1(ret, i, n) Else Run_Function.Bessel2(ret, i, n)
        ' n is reused as the result slot, and ret is stored after the call with the same row count
        ' i.
        n = MathIndex(name_)
        Math1(n).m = i
        Math1(n).SetK(ret)
        Call 显示矩阵(ret, i, n)
    End Sub


End Class
