' Validates variable names and runs two numeric commands: Simpson integration of a function given
' by name or as text, and a polynomial least-squares fit between two stored matrices. Both
' commands look names up in the symbol table SymsMath and the matrix list Math1. They report
' problems through DispContant rather than throwing. The fit writes its polynomial as text into
' column 1 of SymsMath, the same column Simpson reads expressions from.
Imports System.Text.RegularExpressions

Partial Public Class FormNumber
    Inherits Form


    ''' <summary>
    ''' Returns True only for a non-empty name that starts with a lowercase ASCII letter and
    ''' continues with digits, underscores or lowercase letters, and that is not e, pi, a function
    ''' name, or sk followed only by digits. Each rejection reports its reason, but an empty name
    ''' returns False with no message.
    ''' </summary>
    Private Function NameIsApply(ByVal name_ As String) As Boolean
        If name_ <> "" Then
            Dim i, asc_ As Integer
            Dim star_ As String
            Dim rbe As New Regex("sk\d*")
            If name_ = "e" Or name_ = "pi" Then
                DispContant("禁用的变量名称:" & name_ & ".因为本名称已经被作为特殊的常量使用.")
                Return False
            End If
            If FunctionName(name_) Then
                DispContant("禁用的变量名称:" & name_ & ".因为本名称已经被作为函数使用.")
                Return False
            End If
            ' Comparing Value to the whole name makes this a full-name match, so "sk12" is
            ' rejected while "task1" or "sk1a" pass this test.
            If rbe.IsMatch(name_) AndAlso rbe.Match(name_).Value = name_ Then
                DispContant("禁用的变量名称:" & name_ & ".因为本名称可能和某些内部运算函数名称冲突.")
                Return False
            End If
            i = name_.Length
            star_ = Mid(name_, 1, 1)
            asc_ = Asc(star_)
            If asc_ < 97 Or asc_ > 122 Then
                DispContant("变量名称必须以字母开头:" & name_)
                Return False
            End If
            ' Scans from the last character back to the second, since the first was checked above.
            ' Allowed codes are 48–57, 95 and 97–122, so "x_1" passes while "xA" fails on code 65.
            While i > 1
                star_ = Mid(name_, i, 1)
                asc_ = Asc(star_)
                If asc_ < 48 Or asc_ > 122 Then
                    DispContant("不规则的命名:" & name_)
                    Return False
                End If
                If asc_ > 57 And asc_ <> 95 And asc_ < 97 Then
                    DispContant("不规则的命名:" & name_)
                    Return False
                End If
                i -= 1
            End While
            Return True
        End If
        Return False
    End Function

    Private Sub Simpson(ByVal f As String, ByVal x As String, ByVal a As String, ByVal b As String, ByVal n As String, ByVal name_ As String)
        Dim i As Integer
        i = GetSymIndex(f)
        ' A stored symbol name is replaced by its expression text, and anything else goes to
        ' SimpsonInt as written.
        If i > -1 Then f = SymsMath(1, i)
        If Not SimpsonInt(f, x, a, b, n, name_) Then
            DispContant("积分失败,请换用其它函数进行积分")
        End If
    End Sub

    Private Sub PolyFit_Call(ByVal x As String, ByVal y As String, ByVal n As String, ByVal erro As String, ByVal name_ As String)
        Dim indexN, pf, PlayFit, i As Integer
        Dim K(,) As Double
        Dim erro_d As Double
        Dim index_var, index_var2 As Integer
        Dim x_K, y_K As Double(,)
        Dim test_In As Exception
        index_var = GetMathIndex(x)
        If index_var = -1 Then
            DispContant("无法识别的矩阵变量:" & x)
            Return
        End If
        index_var2 = GetMathIndex(y)
        If index_var2 = -1 Then
            DispContant("无法识别的矩阵变量:" & y)
            Return
        End If
        Try
            ' n is the polynomial degree, and erro is a digit count that sets the zeroing
            ' threshold below.
            PlayFit = CInt(n)
            indexN = CInt(erro)
        Catch test_In
            DispContant("参数填写有误")
            Return
        End Try
        ReDim x_K(0, 0), y_K(0, 0)
        Math1(index_var).GetK(x_K)
        Math1(index_var2).GetK(y_K)
        pf = Math1(index_var).m
        ' Both matrices need the same element count and row count m, so each x value has a paired
        ' y value.
        If x_K.Length <> y_K.Length Or Math1(index_var).m <> Math1(index_var2).m Then
            DispContant("2矩阵维数不一致")
            Return
        End If
        ReDim K(0, 0)
        If Run_Function.Math_Matrix_PolyFit(x_K, y_K, Math1(index_var).m, PlayFit, K) Then
            ' With erro = 3 the threshold is 0.001, so a coefficient such as 0.0004 becomes
            ' exactly 0 and is left out of the text. An erro of 0 skips this step.
            If indexN <> 0 Then
                erro_d = 0.1 ^ indexN
                index_var = K.Length
                While index_var > 0
                    index_var -= 1
                    If Math.Abs(K(index_var, 0)) <= erro_d Then
                        K(index_var, 0) = 0
                    End If
                End While
            End If
            x = ""
            erro_d = 0
            ' pf is the row count m and i the last column index, so the loops visit every element.
            ' y_K is overwritten with the residual y − ΣK(p)·x^p, where K(p,0) is the coefficient
            ' of x^p.
            i = x_K.Length \ pf - 1
            pf -= 1
            For index_var = 0 To pf
                For index_var2 = 0 To i
                    For PlayFit = 1 To K.Length - 1
                        y_K(index_var, index_var2) -= K(PlayFit, 0) * x_K(index_var, index_var2) ^ PlayFit
                    Next PlayFit
                    y_K(index_var, index_var2) -= K(0, 0)
                    erro_d += y_K(index_var, index_var2) ^ 2
                Next index_var2
            Next index_var
            ' Root mean square of the residuals over all points.
            erro_d = Math.Sqrt(erro_d / x_K.Length)
            index_var = K.Length
            ' Terms are emitted from the highest power down, skipping zeros. For K = 2, 1, −3 the
            ' raw text "+-3*x^2+1*x^1+2*x^0" becomes "-3*x^2+x+2" after the replacements below.
            While index_var > 0
                index_var = index_var - 1
                If K(index_var, 0) <> 0 Then
                    x = x & "+" & K(index_var, 0).ToString & "*x^" & index_var.ToString
                End If
            End While
            If x = "" Then
                x = "0"
            Else
                x = x.Replace("x^1+", "x+")
                x = x.Replace("+-", "-")
                x = x.Replace("*x^0", "")
                x = x.Replace("+1*", "+")
                x = x.Replace("-1*", "-")
                ' A trailing linear term keeps its "^1" through the replacements, because "x^1+"
                ' needs a following term, so it is trimmed here.
                If x.EndsWith("x^1") Then x = Mid(x, 1, x.Length - 2)
                If x.StartsWith("+") Then x = Mid(x, 2, x.Length - 1)
            End If


        Else
            DispContant("运算出错")
            Return
        End If
        ' The polynomial is stored under name_ and then shown together with its RMS residual.
        index_var = SymIndex(name_)
        SymsMath(1, index_var) = x
        Me.DispContant(name_ + "=" & vbCrLf & """" & x & """" &
                       vbCrLf & "NormResiduals=" & erro_d.ToString & vbCrLf)
    End Sub
End Class
