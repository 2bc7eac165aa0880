' Runs geometry commands on named 1x3 point variables and 1x4 plane variables, plots tangents and
' normals, runs a big-number power command and handles two menu items, all for a partial
' calculator form. Each geometry routine finds its inputs in the shared Math1 table with
' GetMathIndex and reads them with GetK. It rejects any input that is not one row of the needed
' length. It then computes a point, an angle or a distance, stores it with SetK in the slot
' MathIndex gives for name_, and displays it. On failure it jumps to a label that builds an error
' text for DispContant. The plotter and the power command first replace an argument that names a
' stored symbol with that symbol's text from SymsMath.
Imports System.Diagnostics
Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' par1 and par2 are points P1 and P2 of the first line, and par3 and par4 are points P3 and P4
    ''' of the second, so d1 = P1-P2 and d2 = P3-P4. IsType 1 stores the intersection point, 2
    ''' stores the angle in radians and 3 stores the shortest distance.
    ''' </summary>
    Private Sub GeometryLine(ByVal par1 As String, ByVal par2 As String, ByVal par3 As String, ByVal par4 As String, ByVal IsType As Short, ByVal name_ As String)

        '算法：用拉格朗日乘数法求最小值.
        '坐标1.平行 无限多个交点.
        '坐标2.相交。 有一个交点
        '坐标3.有限不相交. 无限多个交点.
        '距离:平行则两直线的值.不平行则为0
        'par1和par2是一条直线的参数. par4和par3是另一条直线的参数.name_=2则只是求两直线的夹角,,3则求距离
        Dim i As Integer
        ' l1 and l2 receive P1 and P2, and l4 and l3 receive P3 and P4. After the differences in
        ' each branch, l1 holds d1 and l4 holds d2.
        Dim l1(,) As Double = New Double(0, 0) {}
        Dim l2(,) As Double = New Double(0, 0) {}
        Dim l3(,) As Double = New Double(0, 0) {}
        Dim l4(,) As Double = New Double(0, 0) {}
        Dim par As Double()
        Dim t1(,) As Double
        ' If this lookup returns -1, every block is skipped and control ends at label 1 with par1
        ' still holding its own name, so the message names the missing variable.
        i = GetMathIndex(par1)

        If i <> -1 Then
            Math1(i).GetK(l1)
            ' A variable counts as a point only when it has three elements in a single row (m =
            ' 1). Otherwise par1 keeps its name and control falls through to label 1.
            If l1.Length = 3 And Math1(i).m = 1 Then
                i = GetMathIndex(par2)

                ' Each failed lookup or shape check first copies the offending name into par1,
                ' because label 1 builds its message from par1.
                If i = -1 Then
                    par1 = par2
                    GoTo 1
                End If
                Math1(i).GetK(l2)
                If l2.Length = 3 And Math1(i).m = 1 Then
                    If Not par3 Is Nothing Then
                        i = GetMathIndex(par3)
                        If i = -1 Then
                            par1 = par3
                            GoTo 1
                        End If
                        Math1(i).GetK(l4)
                        If l4.Length <> 3 Or Math1(i).m <> 1 Then
                            par1 = par3
                            GoTo 1
                        End If
                        If Not par4 Is Nothing Then
                            i = GetMathIndex(par4)
                            If i = -1 Then
                                par1 = par4
                                GoTo 1
                            End If
                            Math1(i).GetK(l3)
                            If l3.Length <> 3 Or Math1(i).m <> 1 Then
                                par1 = par4
                                GoTo 1
                            End If
                        Else
                            ' Without par4, the second line runs through P3 and the origin.
                            l3 = New Double(0, 2) {}
                        End If
                    Else
                        ' With only two names, P2 and P4 are zeroed and l4 is read again from
                        ' par2, which i still indexes. par1 and par2 then act as direction vectors
                        ' of two lines through the origin.
                        l3 = New Double(0, 2) {}
                        l2(0, 0) = 0
                        l2(0, 1) = 0
                        l2(0, 2) = 0
                        Math1(i).GetK(l4)
                    End If
                    If IsType = 1 Then '判断Is

                        ' l1 becomes d1 and l4 becomes d2, while l2 and l3 keep the base points P2
                        ' and P4.
                        For i = 0 To 2
                            l4(0, i) = l4(0, i) - l3(0, i)
                            l1(0, i) = l1(0, i) - l2(0, i)

                        Next i
                        '计算
                        t1 = New Double(2, 2) {}

                        ' The columns are d1, -d2 and P2 - P4. Rank 3 means skew lines and rank 1
                        ' means the same line. Rank 2 with d1 parallel to d2 means parallel lines.
                        ' Otherwise s*d1 - t*d2 = P4 - P2 is solved by pseudoinverse.
                        For i = 0 To 2
                            t1(i, 0) = l1(0, i)
                            t1(i, 1) = -l4(0, i)
                            t1(i, 2) = l2(0, i) - l3(0, i)
                        Next
                        i = Run_Function.Math_Matrix_Rank(t1, 10)
                        If i = 3 Then
                            par1 = "2直线没有交点"
                            GoTo 2
                        End If

                        If i = 1 Then
                            par1 = "2直线已经重合"
                            GoTo 2
                        End If
                        '求解
                        l1 = New Double(2, 0) {}
                        l2 = New Double(2, 1) {}

                        ' l2 becomes the 3x2 coefficient matrix [d1, -d2]. l1 becomes the right
                        ' side P4-P2, the negative of t1's third column.
                        For i = 0 To 2
                            l2(i, 0) = t1(i, 0)
                            l2(i, 1) = t1(i, 1)
                            l1(i, 0) = -t1(i, 2)
                        Next
                        If Run_Function.Math_Matrix_Rank(l2, 10) = 1 Then
                            par1 = "2直线没有交点"
                            GoTo 2
                        End If
                        ' The pseudoinverse goes into t1, and the product with the right side
                        ' leaves [s; t] in l2, so l2(1,0) is t.
                        Run_Function.Math_Matrix_Pinv(l2, t1)
                        Run_Function.Math_Matrix_Mul(t1, l1, 3, l2)
                        l1 = New Double(0, 2) {}
                        ' The intersection is P4 + t*d2. For example, P2=(0,0,0), d1=(1,0,0),
                        ' P4=(2,1,0) and d2=(0,1,0) give s=2 and t=-1, so the point is (2,0,0).
                        For i = 0 To 2
                            l1(0, i) = l3(0, i) + l4(0, i) * l2(1, 0)
                        Next
                        '求解完成

                    ElseIf IsType = 2 Then

                        ' Once the three partial products are summed below, l3(0,0) is d1·d2, and
                        ' l1(0,0) and l4(0,0) are |d1|² and |d2|².
                        For i = 0 To 2
                            l4(0, i) = l4(0, i) - l3(0, i)
                            l1(0, i) = l1(0, i) - l2(0, i)
                            l3(0, i) = l4(0, i) * l1(0, i)
                            l1(0, i) = l1(0, i) * l1(0, i)
                            l4(0, i) = l4(0, i) * l4(0, i)
                        Next i
                        l1(0, 0) += l1(0, 1) + l1(0, 2)
                        l4(0, 0) += l4(0, 1) + l4(0, 2)
                        l3(0, 0) += l3(0, 1) + l3(0, 2)
                        If l1(0, 0) = 0 Or l4(0, 0) = 0 Then
                            par1 = "提供的直线数据有问题.因为在夹角的运算中产生了0向量"
                            GoTo 2
                        End If
                        ' The absolute value folds obtuse angles, so Acos gives an angle from 0 to
                        ' pi/2. For example, d1=(1,0,0) and d2=(1,1,0) give 1/sqrt(2) and pi/4.
                        l2(0, 0) = Math.Abs(l3(0, 0)) / (Math.Sqrt(l1(0, 0)) * Math.Sqrt(l4(0, 0)))
                        l1 = New Double(0, 0) {}
                        l1(0, 0) = Math.Acos(l2(0, 0))
                    ElseIf IsType = 3 Then

                        'step 1. 计算2线之间的曲面.
                        'step 2. 计算极值与鞍点.
                        'step 3. 选择极值是低点的点. 则为交点.

                        'Step 2
                        For i = 0 To 2

                            ' l2 and l3 keep P2 and P4 for the closest-point search.
                            l4(0, i) = l4(0, i) - l3(0, i)
                            l1(0, i) = l1(0, i) - l2(0, i)
                        Next i
                        ' A zero direction means both points of a line coincide. These checks also
                        ' keep t1(0,0) = -|d1|² and |d2|² nonzero for the divisions below.
                        If l4(0, 0) = 0 And l4(0, 1) = 0 And l4(0, 2) = 0 Then
                            par1 = "提供的直线坐标数据有误."
                            GoTo 2
                        End If
                        If l1(0, 0) = 0 And l1(0, 1) = 0 And l1(0, 2) = 0 Then
                            par1 = "提供的直线坐标数据有误."
                            GoTo 2
                        End If
                        t1 = New Double(1, 2) {}
                        For i = 0 To 2

                            ' The two rows are the zero-derivative conditions of |P2 + s*d1 - P4 -
                            ' t*d2|² with respect to s and t, each multiplied by -1.
                            t1(0, 0) = t1(0, 0) - l1(0, i) * l1(0, i)
                            t1(0, 1) = t1(0, 1) + l1(0, i) * l4(0, i)
                            t1(0, 2) = t1(0, 2) + l1(0, i) * (l3(0, i) - l2(0, i))
                            t1(1, 0) = t1(1, 0) - l4(0, i) * l1(0, i)
                            t1(1, 1) = t1(1, 1) + l4(0, i) * l4(0, i)
                            t1(1, 2) = t1(1, 2) + l4(0, i) * (l3(0, i) - l2(0, i))

                        Next i
                        '求得二元一次的值.
                        ' Row k holds t1(k,0)*s + t1(k,1)*t + t1(k,2) = 0. Row 0 times t1(1,0) less
                        ' row 1 times t1(0,0) drops s and leaves par(0)*t = par(1). Row 0 is kept as
                        ' it is, so s follows from it even when d1 and d2 are perpendicular.
                        par = New Double(1) {}
                        par(0) = t1(0, 1) * t1(1, 0) - t1(1, 1) * t1(0, 0)
                        par(1) = t1(1, 2) * t1(0, 0) - t1(0, 2) * t1(1, 0)
                        ' If both are zero, d1 is parallel to d2 and t is not fixed, so the
                        ' distance is measured from P2 to its projection on the second line.
                        If par(0) = 0 And par(1) = 0 Then
                            t1(0, 0) = l4(0, 0) * l4(0, 0) + l4(0, 1) * l4(0, 1) + l4(0, 2) * l4(0, 2)
                            t1(0, 1) = (l3(0, 0) - l2(0, 0)) * l4(0, 0) + (l3(0, 1) - l2(0, 1)) * l4(0, 1) + (l3(0, 2) - l2(0, 2)) * l4(0, 2)
                            If t1(0, 0) <> 0 Then
                                par(0) = t1(0, 1) / t1(0, 0)
                                t1(0, 0) = 0
                                For i = 0 To 2

                                    l3(0, i) = l3(0, i) - l4(0, i) * par(0)
                                    t1(0, 0) = t1(0, 0) + (l2(0, i) - l3(0, i)) ^ 2
                                Next
                            End If
                        Else
                            If par(0) <> 0 Then   'a1 不为0 
                                ' The elimination gives t = par(1)/par(0).
                                par(1) = par(1) / par(0)
                            End If
                            ' s comes from row 0, whose coefficient -|d1|² was checked nonzero
                            ' above.
                            If t1(0, 0) <> 0 Then 'a3 不为0
                                par(0) = (-t1(0, 2) - t1(0, 1) * par(1)) / t1(0, 0)
                            ElseIf t1(1, 0) <> 0 Then
                                par(0) = (-t1(1, 2) - t1(1, 1) * par(1)) / t1(0, 0)
                            End If
                            t1(0, 0) = 0
                            For i = 0 To 2

                                ' l2 and l3 become the closest points P2+s*d1 and P4+t*d2. For
                                ' example, P2=(0,0,0), d1=(1,0,0), P4=(0,0,1) and d2=(0,1,0) give
                                ' par(0)=1 and par(1)=0, so t=0, s=0 and the distance is 1.
                                l2(0, i) = l2(0, i) + l1(0, i) * par(0)
                                l3(0, i) = l3(0, i) + l4(0, i) * par(1)
                                t1(0, 0) = t1(0, 0) + (l2(0, i) - l3(0, i)) ^ 2
                            Next
                        End If
                        l1 = New Double(0, 0) {}
                        l1(0, 0) = Math.Sqrt(t1(0, 0))
                    End If

                    ' The result is stored as one row in name_'s slot, then shown by 显示矩阵.
                    i = MathIndex(name_)
                    Math1(i).m = 1
                    Math1(i).SetK(l1)
                    显示矩阵(l1, 1, i)
                    Exit Sub
                Else
                    par1 = par2
                End If
            End If
        End If
1:
        ' Label 1 adds the bad-variable prefix and falls into label 2, which only displays. GoTo 2
        ' is used for messages that are already complete.
        par1 = "错误的变量:" & par1
2:
        DispContant(par1)

    End Sub
    ''' <summary>
    ''' Works on the line through point1 (P1) and point2 (P2), with d = P1-P2. With IsTyep 3, f is a
    ''' surface expression in x, y and z, and the stored result is a point where the line meets it.
    ''' Otherwise f names a 1x4 plane [A,B,C,D] for Ax+By+Cz+D=0. IsTyep 1 then stores the
    ''' line-plane angle, and any other value stores the intersection point.
    ''' </summary>
    Private Sub GeometryLineInterFace(ByVal point1 As String, ByVal point2 As String, ByVal f As String, ByVal IsTyep As Short, ByVal name_ As String)

        Dim i As Integer
        Dim par(,) As Double = New Double(0, 0) {}
        Dim par1(,) As Double = New Double(0, 0) {}
        Dim par3() As Double
        Dim par_3(,) As Double = New Double(0, 0) {}
        i = GetMathIndex(point1)
        ' A failed first lookup jumps past the block to label 2 with point1 unchanged.
        If i <> -1 Then
            Math1(i).GetK(par)
            If par.Length <> 3 Or Math1(i).m <> 1 Then
                point1 = point1 & " 变量的维数必须是1*3的."
                GoTo 1
            End If
            i = GetMathIndex(point2)
            If i = -1 Then
                point1 = point2
                GoTo 2
            End If
            Math1(i).GetK(par1)
            If par1.Length <> 3 Or Math1(i).m <> 1 Then
                point1 = point2 & " 变量的维数必须是1*3的."
                GoTo 1
            End If
            ' Equal points would give a zero direction, so they are rejected before par is turned
            ' into d.
            If par(0, 0) = par1(0, 0) And par(0, 1) = par1(0, 1) And par(0, 2) = par1(0, 2) Then
                point1 = "提供的坐标数据不能构成一条直线"
                GoTo 1
            End If
            ' par becomes d, while par1 keeps P2 as the base point.
            For i = 0 To 2
                par(0, i) = par(0, i) - par1(0, i)
            Next i
            '判断 1 和 2 情况
            If IsTyep = 3 Then
                ' A name found in the symbol table is replaced by its stored text. Lower-casing
                ' lets the whole-word patterns below also match X, Y and Z.
                i = SymIndex(f)
                If i > -1 Then
                    f = SymsMath(1, i)
                End If
                f = f.ToLower
                ' Builds the text "(P2x+dx*x)". A negative component brings its own minus sign and
                ' a zero component drops the term, so P2x=1 and dx=-2 give (1-2*x).
                point1 = "(" & par1(0, 0).ToString
                If par(0, 0) < 0 Then
                    point1 = point1 & par(0, 0).ToString & "*" & "x"
                ElseIf par(0, 0) > 0 Then
                    point1 = point1 & "+" & par(0, 0).ToString & "*" & "x"
                End If
                point1 = point1 & ")"
                ' x has to be replaced first, because the texts for y and z also contain x. That x
                ' now stands for the line parameter and must not be replaced again.
                f = RegReplace(f, "\bx\b", point1)


                point1 = "(" & par1(0, 1).ToString
                If par(0, 1) < 0 Then
                    point1 = point1 & par(0, 1).ToString & "*" & "x"
                ElseIf par(0, 1) > 0 Then
                    point1 = point1 & "+" & par(0, 1).ToString & "*" & "x"
                End If
                point1 = point1 & ")"
                f = RegReplace(f, "\by\b", point1)

                point1 = "(" & par1(0, 2).ToString
                If par(0, 2) < 0 Then
                    point1 = point1 & par(0, 2).ToString & "*" & "x"
                ElseIf par(0, 2) > 0 Then
                    point1 = point1 & "+" & par(0, 2).ToString & "*" & "x"
                End If
                point1 = point1 & ")"
                f = RegReplace(f, "\bz\b", point1)
                '检测表达式是否正确
                point1 = Aitken_Call(f, "x", "1.728", "0.0001", "2000")
                ' An empty result from Aitken_Call is treated as a bad expression. Otherwise its
                ' text, like Root_Call's, is read as two space-separated numbers.
                If point1 = "" Then
                    point1 = "请注意你的曲面方程是否有问题."
                    GoTo 1
                End If

                point2 = Root_Call(f, "x", "1.728", "0.0001", "2000")
                Dim par_2(,) As Double = New Double(1, 2) {}
                Dim f1() As Double = New Double(1) {}
                Dim f2() As Double = New Double(1) {}
                Dim s() As String = point1.Split(" ")
                f1(0) = CDbl(s(0))
                f1(1) = CDbl(s(1))

                s = point2.Split(" ")
                f2(0) = CDbl(s(0))
                f2(1) = CDbl(s(1))

                ' Of the two answers, the one whose second number is smaller in absolute value is
                ' kept, and its first number is used as the line parameter.
                If Math.Abs(f2(1)) < Math.Abs(f1(1)) Then
                    f1(0) = f2(0)
                End If
                par_3 = New Double(0, 2) {}
                ' The stored point is P2 + x*d at that parameter.
                par_3(0, 0) = par(0, 0) * f1(0) + par1(0, 0)
                par_3(0, 1) = par(0, 1) * f1(0) + par1(0, 1)
                par_3(0, 2) = par(0, 2) * f1(0) + par1(0, 2)


            Else
                i = GetMathIndex(f)
                If i = -1 Then
                    point1 = f
                    GoTo 2
                End If
                Math1(i).GetK(par_3)
                ' A plane must be one row of four values A, B, C and D, with the normal n =
                ' (A,B,C).
                If par_3.Length <> 4 Or Math1(i).m <> 1 Then
                    point1 = f & " 变量的维数必须是1*4的."
                    GoTo 1
                End If
                If par_3(0, 0) = 0 And par_3(0, 1) = 0 And par_3(0, 2) = 0 Then
                    point1 = f & ":里面的参数数据无法构成一个平面."
                    GoTo 1
                End If
                If IsTyep = 1 Then
                    For i = 0 To 2

                        ' This collects n·d, |n|² and |d|² in the first elements.
                        par1(0, i) = par_3(0, i) * par(0, i)
                        par_3(0, i) = par_3(0, i) * par_3(0, i)
                        par(0, i) = par(0, i) * par(0, i)
                    Next i
                    par1(0, 0) += par1(0, 1) + par1(0, 2)
                    par_3(0, 0) += par_3(0, 1) + par_3(0, 2)
                    par(0, 0) += par(0, 1) + par(0, 2)
                    If par_3(0, 0) = 0 Then
                        point1 = "提供平面的法向量是错误的.请重新提供."
                        GoTo 1
                    End If

                    ' The value |n·d|/(|n||d|) is the sine of the angle between the line and the
                    ' plane, so Asin gives 0 to pi/2. For example, n=(0,0,1) and d=(0,0,2) give 1
                    ' and pi/2.
                    par1(0, 0) = Math.Abs(par1(0, 0)) / (Math.Sqrt(par_3(0, 0)) * Math.Sqrt(par(0, 0)))

                    par_3 = New Double(0, 0) {}
                    par_3(0, 0) = Math.Asin(par1(0, 0))
                Else
                    par3 = New Double(1) {}
                    For i = 0 To 2
                        ' par3(1) = n·P2 + D and par3(0) = n·d. Substituting P2 + t*d into the
                        ' plane equation gives t = -par3(1)/par3(0).
                        par3(1) = par3(1) + par_3(0, i) * par1(0, i)
                        par3(0) = par3(0) + par_3(0, i) * par(0, i)
                    Next i
                    par3(1) = par3(1) + par_3(0, 3)
                    ' n·d = 0 means the line is parallel to the plane. The plane value at P2 then
                    ' shows whether the line lies in the plane (0) or misses it.
                    If par3(0) = 0 Then
                        par3(0) = par_3(0, 0) * par1(0, 0) + par_3(0, 1) * par1(0, 1) + par_3(0, 2) * par1(0, 2) + par_3(0, 3)
                        If par3(0) = 0 Then
                            point1 = "直线在平面内,因此有无数交点"
                            GoTo 1
                        Else
                            point1 = "直线平行于平面,但直线不在平面内.因此直线与平面没有交点."
                            GoTo 1
                        End If
                    Else
                        par3(0) = -par3(1) / par3(0)
                    End If
                    par_3 = New Double(0, 2) {}
                    ' For example, plane [0,0,1,-1] with P1=(0,0,2) and P2=(0,0,0) gives
                    ' d=(0,0,2), par3(1)=-1, par3(0)=2 and t=0.5, so the point is (0,0,1).
                    par_3(0, 0) = par1(0, 0) + par(0, 0) * par3(0)
                    par_3(0, 1) = par1(0, 1) + par(0, 1) * par3(0)
                    par_3(0, 2) = par1(0, 2) + par(0, 2) * par3(0)
                End If
            End If
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(par_3)
            显示矩阵(par_3, 1, i)
            Exit Sub
        End If
2:
        ' Label 2 adds the bad-variable prefix and falls into label 1, which only displays. The
        ' label numbers here have the opposite roles from GeometryLine.
        point1 = "错误的变量:" & point1
1:
        DispContant(point1)
    End Sub
    ''' <summary>
    ''' The result is a single 1x1 value. A plane must be one row of four values and each line point
    ''' one row of three.
    ''' </summary>
    Private Sub GeomertyPoint(ByVal point_ As String, ByVal line1 As String, ByVal line2 As String, ByVal name_ As String)
        '求点到直线或平面的距离. point_为坐标, line1和line2是直线或平面, name_是结果的名字
        Dim i As Integer
        Dim p(,) As Double = New Double(0, 0) {}
        Dim l1(,) As Double = New Double(0, 0) {}
        Dim l2(,) As Double = New Double(0, 0) {}
        Dim par() As Double
        i = GetMathIndex(point_)
        If i <> -1 Then
            Math1(i).GetK(p)
            ' A malformed point goes to label 1 with point_ still holding its own name.
            If p.Length <> 3 Or Math1(i).m <> 1 Then
                GoTo 1
            End If
            i = GetMathIndex(line1)
            If i = -1 Then
                point_ = line1
                GoTo 1
            End If
            Math1(i).GetK(l1)


            par = New Double(1) {}
            '先判断是坐标,还是平面
            If line2 Is Nothing Then
                If l1.Length <> 4 Or Math1(i).m <> 1 Then
                    point_ = line1
                    GoTo 1
                End If

                If l1(0, 0) = 0 And l1(0, 1) = 0 And l1(0, 2) = 0 Then
                    point_ = line1 & ":此参数的数据无法构成一个平面"
                    GoTo 2
                Else
                    ' par(1) is the plane value at the point. Zero means the point lies on the
                    ' plane, and GoTo 3 stores that 0 without taking a square root.
                    par(1) = l1(0, 0) * p(0, 0) + l1(0, 1) * p(0, 1) + l1(0, 2) * p(0, 2) + l1(0, 3)
                    If par(1) = 0 Then
                        GoTo 3
                    End If
                    par(0) = 0
                    par(1) = 0
                    ' par(0) = (n·p+D)/|n|², and p is overwritten with par(0)*n, whose length
                    ' |n·p+D|/|n| is the distance. For example, plane [0,0,1,-1] and p=(0,0,3)
                    ' give par(0)=2 and distance 2.
                    For i = 0 To 2
                        par(0) = par(0) + p(0, i) * l1(0, i)
                        par(1) = par(1) + l1(0, i) * l1(0, i)
                    Next

                    par(0) = par(0) + l1(0, 3)
                    par(0) = par(0) / par(1)
                    par(1) = 0
                    For i = 0 To 2
                        p(0, i) = l1(0, i) * par(0)
                        par(1) = par(1) + p(0, i) * p(0, i)
                    Next i
                End If
            Else
                If l1.Length <> 3 Or Math1(i).m <> 1 Then
                    point_ = line1
                    GoTo 1
                End If
                i = GetMathIndex(line2)
                If i = -1 Then
                    point_ = line2
                    GoTo 1
                End If
                Math1(i).GetK(l2)
                If Math1(i).m <> 1 Or l2.Length <> 3 Then
                    point_ = line2

                    GoTo 1
                End If
                For i = 0 To 2
                    ' l1 becomes d = L1-L2, and l2 keeps L2 as the base point.
                    l1(0, i) = l1(0, i) - l2(0, i)
                Next
                If l1(0, 0) = 0 And l1(0, 1) = 0 And l1(0, 2) = 0 Then
                    point_ = "提供的直线坐标无法构成一条直线,因为2个坐标一样了,只能构成点."
                    GoTo 2
                End If
                For i = 0 To 2
                    ' par(0) = (L2-p)·d and par(1) = |d|², so the foot of the perpendicular is L2
                    ' - (par(0)/|d|²)*d.
                    par(0) = par(0) + (l2(0, i) - p(0, i)) * l1(0, i)
                    par(1) = par(1) + l1(0, i) * l1(0, i)
                Next

                If par(1) = 0 Then
                    GoTo 3
                End If
                par(0) = -par(0) / par(1)
                par(1) = 0
                For i = 0 To 2
                    ' For example, L1=(1,0,0), L2=(0,0,0) and p=(5,3,0) give par(0)=5, foot
                    ' (5,0,0) and a squared gap of 9, so the distance is 3.
                    l2(0, i) = l2(0, i) + l1(0, i) * par(0)
                    par(1) = par(1) + (l2(0, i) - p(0, i)) ^ 2
                Next

            End If
            ' Both branches leave the squared distance in par(1).
            par(1) = Math.Sqrt(par(1))
3:
            p = New Double(0, 0) {}
            p(0, 0) = par(1)
            i = MathIndex(name_)
            Math1(i).m = 1
            Math1(i).SetK(p)
            显示矩阵(p, 1, i)
            Exit Sub

        End If
1:
        ' Label 1 adds the malformed-variable prefix and falls into label 2, which displays it.
        point_ = "错误的矩阵变量:" & point_
2:
        DispContant(point_)
    End Sub


    ''' <summary>
    ''' Both menu items open the MathWorld site with Process.Start. Any exception from starting it
    ''' is swallowed.
    ''' </summary>
    Private Sub WolframToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WolframToolStripMenuItem.Click, MathWorldToolStripMenuItem.Click
        Try
            Process.Start("http://mathworld.wolfram.com/")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' f and n are replaced by stored symbol text where they name symbols. Both are passed to
    ''' Run_Function.BigNumberPow6, and the string it returns is stored as symbol name_.
    ''' </summary>
    Private Sub BigNumberPow2(ByVal f As String, ByVal n As String, ByVal name_ As String)
        Dim i As Integer
        i = GetSymIndex(f)
        If i > 0 Then
            f = SymsMath(1, i)
        End If
        i = GetSymIndex(n)
        If i > 0 Then
            n = SymsMath(1, i)
        End If
        f = Run_Function.BigNumberPow6(f, n)
        ' An empty result is treated as bad data and nothing is stored.
        If f = "" Then
            DispContant("数据有误!")
            Exit Sub
        End If

        i = SymIndex(name_)
        ' The result goes into row 1 of SymsMath at name_'s index, and DispSyms shows it.
        SymsMath(1, i) = f
        DispSyms(i)

    End Sub
    ''' <summary>
    ''' Plots curve f of variable x together with its tangent at x0 (IsType 1), its normal (2) or
    ''' both (3) in a FormFPlot window. The plot covers 20 points from x0-10 to x0+9.
    ''' </summary>
    Sub GeometryPlot(ByVal f As String, ByVal x0 As String, ByVal x As String, ByVal IsType As String)

        '这是用于完成 曲线上某个点的切线. 1 得到x0. 2 这个时候.已经到导数也计算出来了.3 变量代换 y0=f(x0)即可求出第点.然后其直线方程已经求出来了.
        Dim fx As Double
        Dim i As Integer
        Dim Index1 As Integer = GetSymIndex(f)
        If Index1 > -1 Then
            f = SymsMath(1, Index1)
        End If
        ' f is evaluated at two arbitrary values of x and the result texts are compared. Equal
        ' results reject an expression that does not depend on x, such as one with a misspelt
        ' variable.
        Dim s As String = RegReplace(f, "\b" + x + "\b", "12.345678251")
        Dim s1 As String
        Dim f1, f2, f3 As Double
        Run_Function.PluralRunMain(s, fx, 0)
        s = fx.ToString
        s1 = RegReplace(f, "\b" + x + "\b", "3.456972158")
        Run_Function.PluralRunMain(s1, fx, 0)
        s1 = fx.ToString
        If s = s1 Then
            DispContant("曲线表达式有误")
            Exit Sub
        End If
        ' A non-numeric x0 or IsType is caught here. Index1 is reused to hold the plot type.
        Try
            f2 = CDbl(x0)
            Index1 = CInt(IsType)
        Catch ex As Exception
            DispContant("提供的参数数据有误.")
            Exit Sub
        End Try
        If Index1 < 1 Or Index1 > 3 Then
            DispContant("第三个参数只能是1、2、3")
            Exit Sub
        End If
        '所有参数都OK.
        s = Diff_Call(f, x, x0, 0.001, 0)
        ' Diff_Call gives the slope f1 at x0. An empty string means it could not be computed.
        If s = "" Then
            DispContant("请检查曲线方程是否正确.")
            Exit Sub
        End If
        f1 = CDbl(s)
        ' x0 is put in brackets so a negative value is substituted as one term. f3 = f(x0) is the
        ' point of contact.
        s = RegReplace(f, "\b" + x + "\b", "(" & x0 & ")")
        Run_Function.PluralRunMain(s, fx, 0)
        s = fx.ToString
        f3 = CDbl(s)
        Dim xl(,) As Double = New Double(0, 19) {}
        Dim yl(,) As Double = New Double(0, 19) {}

        Dim yl1(,) As Double = New Double(0, 19) {}
        Dim yl2(,) As Double = New Double(0, 19) {}
        ' xl holds x0-10, x0-9, and so on up to x0+9 in unit steps.
        xl(0, 0) = f2 - 10
        For i = 1 To 19
            xl(0, i) = xl(0, i - 1) + 1
        Next
        '计算一维图形.把目标函数插入
        '切线的斜率为f1.则为
        For i = 0 To 19
            ' In brackets, so that a negative x is squared in x^2 rather than negated.
            s = RegReplace(f, "\b" + x + "\b", "(" & xl(0, i).ToString & ")")
            Run_Function.PluralRunMain(s, fx, 0)
            s = fx.ToString
            yl(0, i) = CDbl(s)
            ' yl2 is the tangent f1*(x-x0)+f3 and yl1 is the normal -(x-x0)/f1+f3, which stays 0
            ' when the slope is 0. For example, f=x^2 and x0=1 give f1 of about 2 and f3=1, so at
            ' x=3 the tangent is 5 and the normal is 0.
            yl2(0, i) = f1 * (xl(0, i) - f2) + f3
            If Not f1 = 0 Then
                '计算法线.
                yl1(0, i) = (f2 - xl(0, i)) / f1 + f3
            End If
        Next
        ' m holds the x series and m1 the matching y series, one Matrix per curve, with kl as the
        ' curve labels. Series 0 is always the curve itself.
        Dim kl(1) As String
        Dim f4 As New FormFPlot
        Dim m(1) As Matrix
        Dim m1(1) As Matrix
        m(0) = New Matrix
        m(0).m = 1
        m(0).SetK(xl)
        m(1) = New Matrix
        m(1).m = 1
        m(1).SetK(xl)
        m1(0) = New Matrix
        m1(0).m = 1
        m1(0).SetK(yl)
        kl(0) = f
        If Index1 = 1 Then
1:          m1(1) = New Matrix
            m1(1).m = 1
            m1(1).SetK(yl2)
            kl(1) = f1.ToString & "*(x-" & x0 & ")+" & f3.ToString
            ' Two sign patterns are tidied in the label. For example, x0=-2 and f3=-4 turn
            ' 2*(x--2)+-4 into 2*(x+2)-4.
            kl(1) = kl(1).Replace("+-", "-").Replace("--", "+")
        ElseIf Index1 = 2 Then '画法线图像.
            ' A zero slope has no finite normal, so the form is disposed without being shown and
            ' nothing is plotted.
            If f1 = 0 Then
                DispContant("曲线此点的,斜率为0,其法线就不支持作图.")
                f4.Dispose()
                Exit Sub
            End If
            m1(1) = New Matrix
            m1(1).m = 1
            m1(1).SetK(yl1)
            kl(1) = (-1 / f1).ToString & "*(x-" & x0 & ")+" & f3.ToString
            kl(1) = kl(1).Replace("+-", "-").Replace("--", "+")


        Else
            ' With a zero slope, type 3 jumps to label 1 inside the type 1 branch and plots only
            ' the tangent.
            If f1 = 0 Then
                DispContant("曲线切线斜率为0,不支持其法线作图")
                GoTo 1
            End If
            ' The arrays grow to three series, the curve, the tangent and the normal, all on the
            ' same x values.
            ReDim Preserve kl(2)
            ReDim Preserve m1(2)
            ReDim Preserve m(2)
            m(2) = New Matrix
            m(2).m = 1
            m(2).SetK(xl)
            m1(1) = New Matrix
            m1(1).m = 1
            m1(1).SetK(yl2)
            kl(1) = f1.ToString & "*(x-" & x0 & ")+" & f3.ToString
            kl(1) = kl(1).Replace("+-", "-").Replace("--", "+")

            m1(2) = New Matrix
            m1(2).m = 1
            m1(2).SetK(yl1)
            kl(2) = (-1 / f1).ToString & "*(x-" & x0 & ")+" & f3.ToString
            kl(2) = kl(2).Replace("+-", "-").Replace("--", "+")
        End If
        f4.x = m
        f4.y = m1
        f4.xyName = kl
        f4.Number = True
        f4.Show()

    End Sub

    ''' <summary>
    ''' Both about menu items show the FormDescription form.
    ''' </summary>
    Private Sub 关于本程序ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 关于本程序ToolStripMenuItem.Click, 关于本程序ToolStripMenuItem1.Click
        FormDescription.Show()
    End Sub
End Class
