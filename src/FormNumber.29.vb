' Evaluates quaternion operations, file hash reports, string/hex conversions and variable listings
' for a calculator form, and handles its tray and keypad buttons. Quaternions are 1x4 Double rows
' (real, i, j, k), and quaternions_Call picks an operation by numeric code, building complex ones
' by calling itself. For example, division multiplies by an inverse, power chains logarithm,
' product and exponential, and the tangent family divides sine by cosine. Named results go into
' row 1 of SymsMath, whose row 0 holds the names, and are shown through DispContant or DispSyms.
' Button_Matrix.Enabled decides which rich text box receives keypad input.
Imports plugin.ClassMatrix
Imports System.Text
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Math
Imports plugin.Attachments


Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    '执行四元数运算(调用+、—、*、/、I, 求模、求共轭、得到分母为0的P, 分母为0的P的绝对值,幅角的主值,指数,对数,幂运算,N次根运算)
    Private Function quaternions_Call(ByRef k1(,) As Double, ByRef k2(,) As Double, ByRef Type_ As Double) As Double(,)
        Dim i As Integer
        ' Incase is the result, so any code above 37 returns all zeros. Because k2 is ByRef, the
        ' branches for codes 17 to 36 may overwrite the caller's k2 array or its contents.
        Dim Incase(,) As Double = New Double(0, 3) {}
        Dim Outcase(,) As Double = New Double(0, 3) {}
        ' Outcase2 is the placeholder second operand for one-argument recursive calls. Codes 17 to
        ' 24 may write scratch values into it.
        Dim Outcase2(,) As Double = New Double(0, 3) {}
        '加法
        If Type_ = 0 Then
            For i = 0 To 3
                ' Codes 0 and 1 work component by component, for example
                ' (1,2,3,4)+(1,1,1,1)=(2,3,4,5).
                Incase(0, i) = k1(0, i) + k2(0, i)
            Next
            '减法
        ElseIf Type_ = 1 Then
            For i = 0 To 3
                Incase(0, i) = k1(0, i) - k2(0, i)
            Next
            '乘法
        ElseIf Type_ = 2 Then
            ' Hamilton product, so order matters: i*j traced through these lines gives
            ' (0,0,0,1)=k, while j*i gives -k.
            Incase(0, 0) = k1(0, 0) * k2(0, 0) - k1(0, 1) * k2(0, 1) - k1(0, 2) * k2(0, 2) - k1(0, 3) * k2(0, 3)
            Incase(0, 1) = k1(0, 0) * k2(0, 1) + k1(0, 1) * k2(0, 0) + k1(0, 2) * k2(0, 3) - k1(0, 3) * k2(0, 2)
            Incase(0, 2) = k1(0, 0) * k2(0, 2) + k1(0, 2) * k2(0, 0) - k1(0, 1) * k2(0, 3) + k1(0, 3) * k2(0, 1)
            Incase(0, 3) = k1(0, 0) * k2(0, 3) + k1(0, 3) * k2(0, 0) + k1(0, 1) * k2(0, 2) - k1(0, 2) * k2(0, 1)
            '除法
        ElseIf Type_ = 3 Or Type_ = 4 Then
            For i = 0 To 3
                ' Sums the squares of k2's components to get |k2|^2.
                Incase(0, 0) += k2(0, i) ^ 2
            Next
            If Incase(0, 0) = 0 Then
                DispContant("除数不能为0")
                Return Nothing
            End If
            ' The inverse is the conjugate divided by |k2|^2. For example, k2=(0,2,0,0) gives
            ' (0,-0.5,0,0).
            Outcase(0, 0) = k2(0, 0) / Incase(0, 0)
            For i = 1 To 3
                Outcase(0, i) = -k2(0, i) / Incase(0, 0)
            Next
            ' Code 3 returns inverse(k2)*k1 and code 4 returns k1*inverse(k2). They differ
            ' whenever the operands don't commute.
            If Type_ = 3 Then
                Return quaternions_Call(Outcase, k1, 2)
            Else
                Return quaternions_Call(k1, Outcase, 2)
            End If
            '求内积
        ElseIf Type_ = 5 Then
            For i = 0 To 3
                ' The dot product lands in the real slot only, and the vector slots stay 0.
                Incase(0, 0) += k1(0, i) * k2(0, i)
            Next
        ElseIf Type_ = 6 Then
            ' Vector part k1.real*v2 - k2.real*v1 - v1×v2, with the real part left at 0.
            Incase(0, 1) = k1(0, 0) * k2(0, 1) - k2(0, 0) * k1(0, 1) - k1(0, 2) * k2(0, 3) + k2(0, 2) * k1(0, 3)
            Incase(0, 2) = k1(0, 0) * k2(0, 2) - k2(0, 0) * k1(0, 2) - k1(0, 3) * k2(0, 1) + k1(0, 1) * k2(0, 3)
            Incase(0, 3) = k1(0, 0) * k2(0, 3) - k2(0, 0) * k1(0, 3) - k1(0, 1) * k2(0, 2) + k2(0, 1) * k1(0, 2)
        ElseIf Type_ = 7 Then
            ' The Hamilton product without its cross-product term: real part a0*b0 - v1·v2, vector
            ' part a0*v2 + b0*v1.
            Incase(0, 0) = k1(0, 0) * k2(0, 0)
            For i = 1 To 3
                Incase(0, 0) -= k1(0, i) * k2(0, i)
                Incase(0, i) = k1(0, 0) * k2(0, i) + k2(0, 0) * k1(0, i)
            Next
            '求向量积
        ElseIf Type_ = 8 Then
            ' Cross product of the two vector parts, with the real part 0.
            Incase(0, 1) = k1(0, 2) * k2(0, 3) - k1(0, 3) * k2(0, 2)
            Incase(0, 2) = k1(0, 3) * k2(0, 1) - k1(0, 1) * k2(0, 3)
            Incase(0, 3) = k1(0, 1) * k2(0, 2) - k1(0, 2) * k2(0, 1)
            '求共轭
        ElseIf Type_ = 9 Then
            Incase(0, 0) = k1(0, 0)
            Incase(0, 1) = -k1(0, 1)
            Incase(0, 2) = -k1(0, 2)
            Incase(0, 3) = -k1(0, 3)
            '求模
        ElseIf Type_ = 10 Then
            ' Example: (1,2,2,0) gives sqrt(1+4+4+0)=3.
            Incase(0, 0) = Math.Sqrt(k1(0, 0) ^ 2 + k1(0, 1) ^ 2 + k1(0, 2) ^ 2 + k1(0, 3) ^ 2)
            '得到分母为0的P
        ElseIf Type_ = 11 Then
            ' Code 11 scales k1 to unit length, for example (3,4,0,0) to (0.6,0.8,0,0). A zero
            ' quaternion returns all zeros.
            For i = 0 To 3
                Outcase(0, 0) += k1(0, i) ^ 2
            Next
            If Outcase(0, 0) > 0 Then
                Outcase(0, 0) = Math.Sqrt(Outcase(0, 0))
                For i = 0 To 3
                    Incase(0, i) = k1(0, i) / Outcase(0, 0)
                Next
            End If
            '幅角的主值
        ElseIf Type_ = 12 Then
            For i = 0 To 3
                Outcase(0, 0) += k1(0, i) ^ 2
            Next
            If Outcase(0, 0) > 0 Then
                ' The angle acos(real/|q|) lies in [0, π]. For example, (1,1,0,0) gives π/4, and
                ' zero input gives 0.
                Outcase(0, 0) = k1(0, 0) / Math.Sqrt(Outcase(0, 0))
                Incase(0, 0) = Math.Acos(Outcase(0, 0))
            End If
            '指数
        ElseIf Type_ = 13 Then
            ' Code 13 is the exponential e^a·(cos|v| + v/|v|·sin|v|). For example, (0,π/2,0,0)
            ' gives (0,1,0,0). A purely real input gives just e^a.
            For i = 1 To 3
                Outcase(0, 0) += k1(0, i) ^ 2
            Next
            Outcase(0, 3) = Math.Exp(k1(0, 0))
            If Outcase(0, 0) > 0 Then
                Outcase(0, 0) = Math.Sqrt(Outcase(0, 0))
                ' Outcase(0,1) is the common factor e^a·sin|v|/|v| applied to each vector
                ' component.
                Outcase(0, 1) = Outcase(0, 3) * Math.Sin(Outcase(0, 0)) / Outcase(0, 0)
                Outcase(0, 2) = Math.Cos(Outcase(0, 0))
                For i = 1 To 3
                    Incase(0, i) = Outcase(0, 1) * k1(0, i)
                Next
                Incase(0, 0) = Outcase(0, 2) * Outcase(0, 3)
            Else
                Incase(0, 0) = Outcase(0, 3)
            End If
            '对数
        ElseIf Type_ = 14 Then
            For i = 1 To 3
                Outcase(0, 0) += k1(0, i) ^ 2
            Next
            If Outcase(0, 0) > 0 Then
                ' Code 14 is the logarithm ln|q| + v/|v|·acos(a/|q|). For example, (0,1,0,0) gives
                ' (0,π/2,0,0).
                Outcase(0, 1) = Outcase(0, 0) + k1(0, 0) ^ 2
                Outcase(0, 0) = Math.Sqrt(Outcase(0, 0))
                Outcase(0, 1) = Math.Sqrt(Outcase(0, 1))
                Incase(0, 0) = Math.Log(Outcase(0, 1))
                Outcase(0, 1) = Math.Acos(k1(0, 0) / Outcase(0, 1)) / Outcase(0, 0)
                For i = 1 To 3
                    Incase(0, i) = k1(0, i) * Outcase(0, 1)
                Next
            Else
                ' Pure reals: 0 shows a message and returns Nothing, which callers check for. A
                ' negative real gets angle π spread along the axis (1,1,1)/√3, so -1 gives (0,
                ' π/√3, π/√3, π/√3).
                If k1(0, 0) = 0 Then
                    '报错
                    DispContant("0不能取自然对数")
                    Return Nothing
                End If
                Incase(0, 0) = Math.Log(Math.Abs(k1(0, 0)))
                If k1(0, 0) < 0 Then
                    Incase(0, 1) = 3.14159265358979 / Math.Sqrt(3)
                    Incase(0, 2) = 3.14159265358979 / Math.Sqrt(3)
                    Incase(0, 3) = 3.14159265358979 / Math.Sqrt(3)
                End If
            End If
            '幂运算        
        ElseIf Type_ = 15 Then
            ' Power is exp(k2*log(k1)), with k2 multiplied on the left of the logarithm. A zero
            ' base has no logarithm: its power is 0 when the exponent's real part is positive,
            ' and otherwise the logarithm's message ends the call.
            If quaternions_Call(k1, Outcase2, 10)(0, 0) = 0 And k2(0, 0) > 0 Then Return Incase
            Incase = quaternions_Call(k1, Outcase2, 14)
            If Incase Is Nothing Then Return Nothing
            Outcase = quaternions_Call(k2, Incase, 2)
            ' Example: (0,1,0,0)^(2,0,0,0) has log (0,π/2,0,0), doubled to (0,π,0,0), whose
            ' exponential is (-1,0,0,0).
            Incase = quaternions_Call(Outcase, Outcase2, 13)
            '平方根运算
        ElseIf Type_ = 16 Then
            ' The square root is a power with exponent (0.5,0,0,0). For example, 4 gives
            ' exp(0.5·ln 4)=2.
            Outcase(0, 0) = 0.5
            Incase = quaternions_Call(k1, Outcase, 15)
            '求三角函数和双曲线函数
        ElseIf Type_ > 16 And Type_ < 29 Then
            '先求分母为0的p
            For i = 1 To 3
                ' Codes 17 to 28 are sin, cos, tan (19, 20), cot (21, 22), sinh, cosh, tanh (25,
                ' 26) and coth (27, 28). The paired codes differ only in the side of the division.
                Outcase(0, 0) += k1(0, i) ^ 2
            Next
            ' With no vector part, real functions are used, and each paired code gives the same
            ' value.
            If Outcase(0, 0) = 0 Then
                If Type_ = 17 Then
                    Incase(0, 0) = Math.Sin(k1(0, 0))
                ElseIf Type_ = 18 Then
                    Incase(0, 0) = Math.Cos(k1(0, 0))
                    '求正切或余切
                ElseIf Type_ = 19 Or Type_ = 20 Then
                    Outcase(0, 0) = Math.Sin(k1(0, 0))
                    Outcase(0, 1) = Math.Cos(k1(0, 0))
                    If Outcase(0, 1) = 0 Then
                        '报错
                        DispContant("执行求正切函数时除数为0")
                        Return Nothing
                    Else
                        Incase(0, 0) = Outcase(0, 0) / Outcase(0, 1)
                    End If
                ElseIf Type_ = 21 Or Type_ = 22 Then
                    Outcase(0, 0) = Math.Sin(k1(0, 0))
                    Outcase(0, 1) = Math.Cos(k1(0, 0))
                    If Outcase(0, 0) = 0 Then
                        '报错
                        DispContant("执行求余切函数时除数为0")
                        Return Nothing
                    Else
                        Incase(0, 0) = Outcase(0, 1) / Outcase(0, 0)
                    End If
                ElseIf Type_ = 23 Then
                    Incase(0, 0) = Math.Sinh(k1(0, 0))
                ElseIf Type_ = 24 Then
                    Incase(0, 0) = Math.Cosh(k1(0, 0))
                    '求双曲线函数
                ElseIf k1(0, 0) > 18 Then
                    Incase(0, 0) = 1
                ElseIf k1(0, 0) < -18 Then
                    Incase(0, 0) = -1
                Else
                    Outcase(0, 0) = Math.Exp(k1(0, 0))
                    Outcase(0, 1) = 1 / Outcase(0, 0)
                    If Type_ < 27 Then
                        Incase(0, 0) = (Outcase(0, 0) - Outcase(0, 1)) / (Outcase(0, 0) + Outcase(0, 1))
                    Else
                        Incase(0, 0) = (Outcase(0, 0) + Outcase(0, 1)) / (Outcase(0, 0) - Outcase(0, 1))
                    End If
                End If
            Else    '求分母为0的p绝对值
                ' |v| is used below as the angle along the unit axis v/|v|.
                Outcase(0, 0) = Math.Sqrt(Outcase(0, 0))
                If Type_ < 23 Then
                    ' k2 holds sinh|v| and cosh|v| as scratch. sin q = sin a·cosh|v| + v/|v|·cos
                    ' a·sinh|v|, and cos q = cos a·cosh|v| - v/|v|·sin a·sinh|v|.
                    k2(0, 1) = Math.Sinh(Outcase(0, 0))
                    k2(0, 2) = Math.Cosh(Outcase(0, 0))
                    Outcase(0, 1) = Math.Sin(k1(0, 0))
                    Outcase(0, 2) = Math.Cos(k1(0, 0))
                    If Type_ = 17 Then
                        Incase(0, 0) = Outcase(0, 1) * k2(0, 2)
                        Outcase(0, 0) = Outcase(0, 2) * k2(0, 1) / Outcase(0, 0)
                        For i = 1 To 3
                            Incase(0, i) = k1(0, i) * Outcase(0, 0)
                        Next
                    ElseIf Type_ = 18 Then
                        Incase(0, 0) = Outcase(0, 2) * k2(0, 2)
                        Outcase(0, 0) = Outcase(0, 1) * k2(0, 1) / Outcase(0, 0)
                        For i = 1 To 3
                            Incase(0, i) = -k1(0, i) * Outcase(0, 0)
                        Next
                    Else
                        ' 19 returns cos⁻¹·sin, 20 returns sin·cos⁻¹, 21 returns sin⁻¹·cos and 22
                        ' returns cos·sin⁻¹, using the left and right divisions of codes 3 and 4.
                        Outcase = quaternions_Call(k1, Outcase2, 17)
                        k2 = quaternions_Call(k1, Outcase2, 18)
                        If Type_ = 19 Then
                            Incase = quaternions_Call(Outcase, k2, 3)
                        ElseIf Type_ = 20 Then
                            Incase = quaternions_Call(Outcase, k2, 4)
                        ElseIf Type_ = 21 Then
                            Incase = quaternions_Call(k2, Outcase, 3)
                        Else
                            Incase = quaternions_Call(k2, Outcase, 4)
                        End If
                    End If
                Else
                    ' Here the roles swap: sinh q = sinh a·cos|v| + v/|v|·cosh a·sin|v|, and cosh
                    ' q = cosh a·cos|v| + v/|v|·sinh a·sin|v|.
                    k2(0, 1) = Math.Sinh(k1(0, 0))
                    k2(0, 2) = Math.Cosh(k1(0, 0))
                    Outcase(0, 1) = Math.Sin(Outcase(0, 0))
                    Outcase(0, 2) = Math.Cos(Outcase(0, 0))
                    If Type_ = 23 Then
                        Incase(0, 0) = k2(0, 1) * Outcase(0, 2)
                        Outcase(0, 0) = Outcase(0, 1) * k2(0, 2) / Outcase(0, 0)
                        For i = 1 To 3
                            Incase(0, i) = k1(0, i) * Outcase(0, 0)
                        Next
                    ElseIf Type_ = 24 Then
                        Incase(0, 0) = k2(0, 2) * Outcase(0, 2)
                        Outcase(0, 0) = Outcase(0, 1) * k2(0, 1) / Outcase(0, 0)
                        For i = 1 To 3
                            Incase(0, i) = k1(0, i) * Outcase(0, 0)
                        Next
                    Else
                        ' 25 to 28 build tanh and coth from codes 23 and 24 with the same division
                        ' pattern as the circular case.
                        Outcase = quaternions_Call(k1, Outcase2, 23)
                        k2 = quaternions_Call(k1, Outcase2, 24)
                        If Type_ = 25 Then
                            Incase = quaternions_Call(Outcase, k2, 3)
                        ElseIf Type_ = 26 Then
                            Incase = quaternions_Call(Outcase, k2, 4)
                        ElseIf Type_ = 27 Then
                            Incase = quaternions_Call(k2, Outcase, 3)
                        Else
                            Incase = quaternions_Call(k2, Outcase, 4)
                        End If
                    End If
                End If
            End If
            '求反三角函数
        ElseIf Type_ = 29 Then
            ' Code 29 computes log(q + sqrt(q·q + 1)), the inverse hyperbolic sine form.
            k2 = quaternions_Call(k1, k1, 2)
            k2(0, 0) += 1
            Incase = quaternions_Call(k2, Outcase2, 16)
            For i = 0 To 3
                Outcase(0, i) = Incase(0, i) + k1(0, i)
            Next
            Incase = quaternions_Call(Outcase, Outcase2, 14)
        ElseIf Type_ = 30 Then
            ' Code 30 computes log(q + sqrt(q·q - 1)), the inverse hyperbolic cosine form.
            k2 = quaternions_Call(k1, k1, 2)
            k2(0, 0) -= 1
            Incase = quaternions_Call(k2, Outcase2, 16)
            For i = 0 To 3
                Outcase(0, i) = Incase(0, i) + k1(0, i)
            Next
            Incase = quaternions_Call(Outcase, Outcase2, 14)
        ElseIf Type_ = 31 Then
            For i = 1 To 3
                Incase(0, i) = k1(0, i)
                Outcase(0, i) = -k1(0, i)
            Next
            ' Code 31 computes (log(1+q) - log(1-q))/2. For example, 0.5 gives ln(3)/2 ≈ 0.549.
            Incase(0, 0) = k1(0, 0) + 1
            Outcase(0, 0) = 1 - k1(0, 0)
            k2 = quaternions_Call(Incase, Outcase2, 14)
            Incase = quaternions_Call(Outcase, Outcase2, 14)
            ' If either logarithm hits a zero argument, Nothing is returned.
            If k2 Is Nothing Or Incase Is Nothing Then Return Nothing
            For i = 0 To 3
                Incase(0, i) = (k2(0, i) - Incase(0, i)) / 2
            Next
        ElseIf Type_ = 32 Then
            For i = 1 To 3
                Incase(0, i) = k1(0, i)
                Outcase(0, i) = k1(0, i)
            Next
            ' Code 32 computes (log(q+1) - log(q-1))/2 in the same way, with q-1 keeping q's
            ' vector part.
            Incase(0, 0) = k1(0, 0) + 1
            Outcase(0, 0) = k1(0, 0) - 1
            k2 = quaternions_Call(Incase, Outcase2, 14)
            Incase = quaternions_Call(Outcase, Outcase2, 14)
            If k2 Is Nothing Or Incase Is Nothing Then Return Nothing
            For i = 0 To 3
                Incase(0, i) = (k2(0, i) - Incase(0, i)) / 2
            Next
        ElseIf Type_ < 37 Then
            ' The unit axis v/|v| is written into k2, replacing the caller's placeholder "1". With
            ' no vector part, the axis is (1,1,1)/sqrt(3).
            k2(0, 0) = 0
            For i = 1 To 3
                Outcase(0, 0) += k1(0, i) ^ 2
            Next
            If Outcase(0, 0) > 0 Then
                Outcase(0, 0) = Math.Sqrt(Outcase(0, 0))
                For i = 1 To 3
                    k2(0, i) = k1(0, i) / Outcase(0, 0)
                Next
            Else
                For i = 1 To 3
                    k2(0, i) = 1 / Math.Sqrt(3)
                Next
            End If
            ' 33 returns -u·asinh(q·u), 34 returns -u·acosh(q) and 35 returns -u·atanh(q·u), with
            ' the unit axis u playing the role i has in the complex identities.
            If Type_ = 33 Then
                Incase = quaternions_Call(k1, k2, 2)
                Outcase = quaternions_Call(Incase, Outcase2, 29)
            ElseIf Type_ = 34 Then
                Outcase = quaternions_Call(k1, Outcase2, 30)
            ElseIf Type_ = 35 Then
                Incase = quaternions_Call(k1, k2, 2)
                Outcase = quaternions_Call(Incase, Outcase2, 31)
            End If
            ' A Nothing from the logarithm inside codes 29 to 31 propagates to the caller.
            If Outcase Is Nothing Then Return Nothing
            Incase = quaternions_Call(k2, Outcase, 2)
            For i = 0 To 3
                Incase(0, i) = -Incase(0, i)
            Next
            '求四元数的逆
        ElseIf Type_ = 37 Then
            For i = 0 To 3
                ' Code 37 returns the conjugate over |q|^2. For example, (1,1,0,0) gives
                ' (0.5,-0.5,0,0).
                Outcase(0, 0) += k1(0, i) ^ 2
            Next
            For i = 1 To 3
                Incase(0, i) = -k1(0, i) / Outcase(0, 0)
            Next
            Incase(0, 0) = k1(0, 0) / Outcase(0, 0)
        End If
        Return Incase
    End Function

    'MD5 SHA1 SHA256 SHA384 SHA512 RIPEMD160
    Private Sub Hash(ByVal f As String, ByVal type_ As String, ByVal name_ As String)

        '获取变量索引
        Dim index As Integer = GetSymIndex(f)
        ' If f names a stored symbol, its value is used as the path list.
        If index > -1 Then f = SymsMath(1, index)
        ' f is a comma-separated list of file paths.
        Dim gf() As String = f.Split(CChar(","))
        Dim gfindex As Integer = gf.Length - 1
        index = 0
        ' Moves existing paths to the front: a missing path is replaced by the last unchecked one
        ' and the count shrinks. For example, [a, missing, b] becomes [a, b] with gfindex 1. The
        ' original order is not kept.
        While index <= gfindex
            If My.Computer.FileSystem.FileExists(gf(index)) Then
                index += 1
            Else
                gf(index) = gf(gfindex)
                gfindex -= 1
            End If
        End While
        Dim jx As Integer
        ' When no listed file exists, the user picks files in a dialog.
        If gfindex < 0 Then
            Dim Openfile1 As New OpenFileDialog()
            Openfile1.Filter = "*.*|*.*|*.txt|*.txt|*.rmvb|*.rmvb"
            Openfile1.Multiselect = True
            If Not (Openfile1.ShowDialog = Windows.Forms.DialogResult.OK) Then
                Exit Sub
            Else
                gf = Openfile1.FileNames
                gfindex = gf.Length - 1
            End If
            Try
                ' In that case f itself is tried as the mask, and a value from 1 to 63 skips the
                ' parsing of type_.
                jx = CInt(CDbl(f))
            Catch ex As Exception
                jx = -1
            End Try
            If jx >= 1 And jx <= 63 Then
                GoTo jx0x
            End If
        End If

        Try
            ' type_ is a bit mask: 32 RIPEMD160, 16 SHA512, 8 SHA384, 4 SHA256, 2 SHA1, 1 MD5. For
            ' example, 5 yields SHA256 then MD5.
            jx = CInt(type_)
            If jx < 1 Or jx > 63 Then
                DispContant("第二个参数的范围只能介于1与63之间")
                Exit Sub
            End If
        Catch ex As Exception
            DispContant("第二个参数无法识别:" & type_)
            Exit Sub
        End Try
jx0x:
        Dim sjx As String = ""
        Try
            ' dsjx keeps the mask so each file starts again from the full set of bits.
            Dim dsjx As Integer = jx
            For index = 0 To gfindex
                f = gf(index)
                sjx &= ControlChars.NewLine & "FilePath:" & f
                jx = dsjx
                ' Bits are tested from the highest down and each is subtracted after use, so lines
                ' are always output from RIPEMD160 to MD5.
                If jx > 31 Then
                    sjx &= ControlChars.NewLine & "RIPEMD160:" & Run_Function.File_Own_MD5(f, 6)
                    jx -= &H20 '32
                End If
                If jx > 15 Then
                    sjx &= ControlChars.NewLine & "SHA512:" & Run_Function.File_Own_MD5(f, 5)
                    jx -= &H10 '16
                End If
                If jx > 7 Then
                    sjx &= ControlChars.NewLine & "SHA384:" & Run_Function.File_Own_MD5(f, 4)
                    jx -= 8
                End If
                If jx > 3 Then
                    sjx &= ControlChars.NewLine & "SHA256:" & Run_Function.File_Own_MD5(f, 3)
                    jx -= &H4 : End If
                If jx > 1 Then
                    sjx &= ControlChars.NewLine & "SHA1:" & Run_Function.File_Own_MD5(f, 2)
                    jx -= &H2 : End If
                If jx = 1 Then
                    sjx &= ControlChars.NewLine & "MD5:" & Run_Function.File_Own_MD5(f, 1)
                End If
                ' Files are separated by a blank line, with none after the last one.
                If index < gfindex Then
                    sjx &= ControlChars.NewLine
                End If
            Next
        Catch ex As Exception
            ' Any failure while hashing shows a message and stores nothing.
            DispContant("求解文件Hash值失败.")
            Exit Sub
        End Try
        ' The report is stored as the value of name_ in row 1 of SymsMath.
        index = SymIndex(name_)
        SymsMath(1, index) = sjx
        sjx = name_ & " = " & Chr(34) & sjx & Chr(34)
        DispSyms(index)
    End Sub

    '隐藏当前窗口，并显示系统托盘
    Private Sub Button_topan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_topan.Click
        ' The form is hidden and the tray icon becomes its only visible entry point.
        Me.Hide()
        NotifyIcon1.Visible = True
    End Sub

    '系统托盘双击事件 
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        ' Runs on any single click of the tray icon. It restores the form, hides the icon and
        ' focuses the input box for the current mode.
        Me.Show()
        NotifyIcon1.Visible = False
        If Button_Matrix.Enabled Then
            RichTextBox_math1.Focus()
        Else
            RichTextBox_express.Focus()
        End If
    End Sub

    '将编号插入公式中
    Private Sub ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Not bound by Handles here, so it must be wired to the keypad buttons elsewhere. It
        ' inserts the button's text at the caret, replacing any selection.
        Dim f As RichTextBox
        If Button_Matrix.Enabled Then f = RichTextBox_express Else f = RichTextBox_math1
        f.SelectedText = sender.text
        ' Collapses the selection so the next insertion doesn't overwrite text.
        f.SelectionLength = 0
        f.Focus()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Focus must move first so that SendKeys delivers the backspace to the active input box.
        If Button_Matrix.Enabled Then RichTextBox_express.Focus() Else RichTextBox_math1.Focus()
        SendKeys.Send("{BS}")
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' As with backspace, the input box is focused before Enter is sent.
        If Button_Matrix.Enabled Then RichTextBox_express.Focus() Else RichTextBox_math1.Focus()
        SendKeys.Send("{ENTER}")
    End Sub

    Private Sub ToolStripMenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem20.Click
        FormPlotData.Show()
    End Sub

    '字符串与ASCII (-1:字符串->ASCII , 1:ASCII->字符串)
    Private Sub StringToASCII(ByRef f As String, ByRef Name_ As String, ByRef Type_ As Short)
        Dim index As Integer = GetSymIndex(f)
        If index > -1 Then f = SymsMath(1, index)
        Dim s = ""
        If Type_ = -1 Then
            ' Type -1 walks from the last character, prepending each hex code, so "AB" becomes
            ' "41,42".
            index = f.Length
            While index > 0
                s = Hex(AscW(Mid(f, index, 1))) + "," + s
                index -= 1
            End While
            ' Drops the trailing comma left by the final prepend.
            s = Mid(s, 1, s.Length - 1)
        ElseIf Type_ = 1 Then
            ' Spaces count as separators, and repeated commas are collapsed so "41  42" splits
            ' into 41 and 42.
            f = f.Replace(" ", ",")
            While (f.IndexOf(",,") > -1)
                f = f.Replace(",,", ",")
            End While
            Dim sz() As String = f.Split(CChar(","))
            index = sz.Length
            While index > 0
                index -= 1
                Try
                    ' Each piece is read as hex and prepended while walking backwards, which keeps
                    ' the original order. For example, "41,42" gives "AB".
                    s = CStr(ChrW(CInt("&H" & sz(index)))) + s
                Catch ex As Exception
                    ' One unreadable piece aborts the whole conversion without storing anything.
                    DispContant("无法识别的数据:" & sz(index))
                    Exit Sub
                End Try
            End While
        End If
        ' For a Type_ other than -1 or 1, an empty string is stored.
        index = SymIndex(Name_)
        SymsMath(1, index) = s
        DispContant(Name_ + " = " + ControlChars.NewLine + Chr(34) + s + Chr(34))
    End Sub

    '批量显示变量
    Private Sub DisplayVariable(ByVal arry() As String)

        IsDispConstant = True

        Dim x, y As Integer
        For x = 0 To arry.Length - 1
            ' The matrix table is checked first, so a name in both tables shows as a matrix.
            y = GetMathIndex(arry(x))
            If y = -1 Then
                y = GetSymIndex(arry(x))
                If y = -1 Then
                    ' Text that is neither a matrix nor a symbol is displayed as given.
                    DispContant(arry(x))
                Else
                    DispContant(SymsMath(0, y) & " = " & Chr(34) & SymsMath(1, y) & Chr(34))
                End If
            Else
                显示矩阵(Math1(y).K1, Math1(y).m, y)
            End If
        Next

    End Sub
End Class
