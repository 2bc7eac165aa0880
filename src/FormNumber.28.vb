' Evaluates two kinds of user commands on the form's named variables and stores each result as a
' matrix under a target name. SymInt turns a stored symbolic expression into VB source for a
' numeric definite integral, runs that source through RunCode and keeps the number it returns as a
' 1×1 matrix. QuaternionsRun packs each of two operands into a 1×4 row and passes both rows with
' an operation code to quaternions_Call. Both finish the same way: MathIndex gives the slot for
' name_, the row count is set to 1, SetK stores the values and 显示矩阵 shows them.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Text.RegularExpressions
Imports System.Math
Partial Public Class FormNumber
    Inherits Form

    ''' <summary>
    ''' Type_ 2 selects a fixed composite rule over loop1 subintervals. Any other value selects an
    ''' adaptive rule, with loop1 as its depth limit and erro1 as its tolerance.
    ''' </summary>
    Private Sub SymInt(ByVal f1 As String, ByVal a1 As String, ByVal b1 As String, ByVal erro1 As String, ByVal loop1 As String, ByVal x1 As String, ByVal name_ As String, ByVal Type_ As Int16)
        Dim intID, i As Integer
        i = GetSymIndex(f1)
        If i = -1 Then
            DispContant("无法识别的符号变量:" & f1)
            Exit Sub
        Else
            ' From here on, f1 holds the expression text rather than the variable name.
            f1 = SymsMath(1, i)
        End If
        Dim Re1 As Regex
        Dim Dou1 As Double
        ' Each parse only checks the text. The strings themselves, not Dou1, are pasted into the
        ' generated source.
        Try
            Dou1 = CDbl(a1)
        Catch ex As Exception
            DispContant("无法识别的数据:" & a1)
            Exit Sub
        End Try
        Try
            Dou1 = CDbl(b1)
        Catch ex As Exception
            DispContant("无法识别的数据:" & b1)
            Exit Sub
        End Try
        Try
            Dou1 = CDbl(erro1)
            ' A negative tolerance becomes 1e-8; zero is kept.
            If Dou1 < 0 Then erro1 = "1e-8"
        Catch ex As Exception
            DispContant("无法识别的数据:" & erro1)
            Exit Sub
        End Try
        Try
            intID = CInt(loop1)
            ' A negative count becomes 100; zero passes through.
            If intID < 0 Then loop1 = "100"
        Catch ex As Exception
            DispContant("无法识别的数据:" & loop1)
            Exit Sub
        End Try
        ' Whole-word matching renames only the standalone variable, so with x1 = "x" the text
        ' "exp(x)" becomes "exp(sk_x)" and "exp" stays intact.
        Re1 = New Regex("\b" & x1 & "\b")
        f1 = Re1.Replace(f1, "sk_x")
        f1 = Run_Function.GetShortFunctionExpress(f1)
        Dim str2 As String = ""
        Select Case Type_
            ' Each of the loop1 subintervals of width h is sampled at both ends and at two
            ' interior points 0.2764h and 0.7236h from its start. sk_x1..sk_x3 track the current
            ' interior points and the right end.
            Case 2
                str2 &= "Public Function Main() as string" & vbCrLf
                str2 &= "Dim sk_x,sk_x1, sk_x2, sk_x3, sk_h, sk_a, sk_b, sk_f15, sk_f1 As Double" & vbCrLf
                str2 &= "Dim sk_LoopN As Integer" & vbCrLf
                str2 &= "sk_a = " & a1 & vbCrLf
                str2 &= "sk_b = " & b1 & vbCrLf
                str2 &= "sk_LoopN = " & loop1 & vbCrLf
                str2 &= "sk_h = (sk_b - sk_a) / sk_LoopN" & vbCrLf
                str2 &= "sk_x1 = sk_a + 0.723606797749979 * sk_h " & vbCrLf
                str2 &= "sk_x2 = sk_a + 0.276393202250021 * sk_h " & vbCrLf
                str2 &= "sk_x3 = sk_a + sk_h " & vbCrLf
                str2 &= "sk_f15 = 0" & vbCrLf
                str2 &= "sk_f1 = 0" & vbCrLf
                ' The loop runs loop1−1 times, covering every subinterval but the last. Each pass
                ' adds the right end into sk_f1 and the interior points into sk_f15.
                str2 &= "While sk_LoopN > 1" & vbCrLf
                str2 &= "sk_LoopN -= 1" & vbCrLf
                str2 &= "sk_x = sk_x1" & vbCrLf
                str2 &= "sk_f15+=" & f1 & vbCrLf
                str2 &= "sk_x = sk_x2" & vbCrLf
                str2 &= "sk_f15+=" & f1 & vbCrLf
                str2 &= "sk_x = sk_x3" & vbCrLf
                str2 &= "sk_f1+=" & f1 & vbCrLf
                str2 &= "sk_x1 += sk_h" & vbCrLf
                str2 &= "sk_x2 += sk_h" & vbCrLf
                str2 &= "sk_x3 += sk_h" & vbCrLf
                str2 &= "End While" & vbCrLf
                ' Interior ends are shared by two subintervals, so they count twice. f(a), f(b)
                ' and the last subinterval's interior points then complete the sums.
                str2 &= "sk_f1 += sk_f1" & vbCrLf
                str2 &= "sk_x = sk_a" & vbCrLf
                str2 &= "sk_f1+=" & f1 & vbCrLf
                str2 &= "sk_x = sk_b" & vbCrLf
                str2 &= "sk_f1+=" & f1 & vbCrLf
                str2 &= "sk_x = sk_x1" & vbCrLf
                str2 &= "sk_f15+=" & f1 & vbCrLf
                str2 &= "sk_x = sk_x2" & vbCrLf
                str2 &= "sk_f15+=" & f1 & vbCrLf
                ' The doublings make the total f1 + 5·f15, giving
                ' h/12·(f(a)+f(b)+2·Σends+5·Σinterior). For f=1 on [0,1] with loop1=1: f1=2,
                ' f15=2, (2+10)/12 = 1.
                str2 &= "sk_f1 += sk_f15" & vbCrLf
                str2 &= "sk_f15 += sk_f15" & vbCrLf
                str2 &= "sk_f15 += sk_f15" & vbCrLf
                str2 &= "sk_f1 += sk_f15" & vbCrLf
                str2 &= "sk_f1 /= 12" & vbCrLf
                str2 &= "sk_f1 *= sk_h" & vbCrLf
                str2 &= "Return sk_f1.ToString" & vbCrLf
                str2 &= "End Function" & vbCrLf
            Case Else
                str2 &= "Public Function Main() as string" & vbCrLf
                ' The first call spans [a, b] as two halves of width h = (b−a)/2 and takes
                ' 1367889.65987 as the estimate to compare against. Main_Call returns doubled
                ' sums, so the /2 undoes that.
                str2 &= "Return (Main_Call(1367889.65987, " & a1 & ", (" & b1 & "-" & a1 & ")/2, " & loop1 & "," & erro1 & ")/2).ToString" & vbCrLf
                str2 &= "End Function" & vbCrLf
                ' Multiplying each two-point sum by h rather than h/2 leaves each half's value at
                ' twice its integral.
                str2 &= "Private Function Main_Call(ByVal sk_f As Double, ByVal sk_a As Double, ByVal sk_h As Double, ByVal sk_LoopN As Integer, ByRef sk_erro As Double) As Double" & vbCrLf
                str2 &= "Dim sk_x, sk_f1, sk_f2, sk_ab, sk_temp As Double" & vbCrLf
                str2 &= "sk_ab = sk_a + sk_h" & vbCrLf
                ' The value is √3, so the nodes sit at ±h/(2√3) around each centre.
                str2 &= "sk_temp = sk_h / 1.73205080756888" & vbCrLf
                str2 &= "sk_x = sk_a + (sk_h - sk_temp) / 2" & vbCrLf
                str2 &= "sk_f1 = " & f1 & vbCrLf
                str2 &= "sk_x = sk_a + (sk_h + sk_temp) / 2" & vbCrLf
                str2 &= "sk_f1 += " & f1 & vbCrLf
                str2 &= "sk_x = sk_ab + (sk_h - sk_temp) / 2" & vbCrLf
                str2 &= "sk_f2 = " & f1 & vbCrLf
                str2 &= "sk_x = sk_ab + (sk_h + sk_temp) / 2" & vbCrLf
                str2 &= "sk_f2 += " & f1 & vbCrLf
                str2 &= "sk_f1 *= sk_h" & vbCrLf
                str2 &= "sk_f2 *= sk_h" & vbCrLf
                ' Stops when the doubled pair matches the caller's doubled estimate for the same
                ' span within sk_erro, or when the sk_LoopN depth budget is spent. Because both
                ' sides are doubled, the tolerance on the true integral is effectively sk_erro/2.
                str2 &= "If Math.Abs(sk_f1 + sk_f2-sk_f) <= sk_erro Or sk_LoopN <= 0 Then" & vbCrLf
                str2 &= "Return sk_f1 + sk_f2" & vbCrLf
                str2 &= "End If" & vbCrLf
                ' After halving h, each recursive call splits one current half into quarters and
                ' compares against that half's own sum, with one less level of depth.
                str2 &= "sk_h/= 2" & vbCrLf
                str2 &= "sk_temp = Main_Call(sk_f1, sk_a, sk_h + 0, sk_LoopN - 1, sk_erro)" & vbCrLf
                str2 &= "sk_f1 = Main_Call(sk_f2, sk_ab, sk_h + 0, sk_LoopN - 1, sk_erro)" & vbCrLf
                str2 &= "Return sk_temp + sk_f1" & vbCrLf
                str2 &= "End Function" & vbCrLf
        End Select
        ' An empty result ends the command without storing anything.
        f1 = RunCode(str2)
        If f1 = "" Then Exit Sub
        Dim Math1(,) As Double
        ReDim Math1(0, 0)
        Math1(0, 0) = CDbl(f1)
        Dim id As Integer = MathIndex(name_)
        Me.Math1(id).m = 1
        Me.Math1(id).SetK(Math1)
        显示矩阵(Math1, 1, id)
    End Sub
    ''' <summary>
    ''' Both boxes share this handler, which passes the clicked link text to Process.Start.
    ''' </summary>
    Private Sub RichTextBox_math1_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox_math1.LinkClicked, RichTextBox_express.LinkClicked
        System.Diagnostics.Process.Start(e.LinkText)
    End Sub
    ''' <summary>
    ''' Slots that an operand does not fill stay 0, because the arrays start zeroed. Type_ is only
    ''' forwarded to quaternions_Call.
    ''' </summary>
    Public Sub QuaternionsRun(ByVal obj1 As String, ByVal obj2 As String, ByVal name_ As String, ByRef Type_ As UShort)
        Dim i, id As Integer

        Dim obj1_d(0, 3), obj2_d(0, 3), out(0, 3) As Double
        id = GetMathIndex(obj1)
        If id > -1 Then
            ' More than four elements cannot fit in a 1×4 row.
            If Math1(id).K1.Length > 4 Then
                DispContant("矩阵变量 " & obj1 & " 的维数不正确")
                Exit Sub
            End If
            ' A single row is copied in order, so [1 2 3] gives (1,2,3,0).
            If Math1(id).m = 1 Then
                For i = 0 To Math1(id).K1.Length - 1
                    obj1_d(0, i) = Math1(id).K1(0, i)
                Next
            ElseIf Math1(id).m = Math1(id).K1.Length Then
                For i = 0 To Math1(id).K1.Length - 1
                    obj1_d(0, i) = Math1(id).K1(i, 0)
                Next
            Else
                For i = 0 To 1
                    obj1_d(0, i) = Math1(id).K1(0, i)
                    obj1_d(0, i + 2) = Math1(id).K1(1, i)
                Next
            End If
        Else
            ' A name that is not a matrix variable must parse as a number, which fills slot 0
            ' alone.
            Try
                obj1_d(0, 0) = CDbl(obj1)
            Catch ex As Exception
                DispContant("无法识别的变量:" & obj1)
                Exit Sub
            End Try
        End If
        ' obj2 is packed by the same rules as obj1.
        id = GetMathIndex(obj2)
        If id > -1 Then
            If Math1(id).K1.Length > 4 Then
                DispContant("矩阵变量 " & obj2 & " 的维数不正确")
                Exit Sub
            End If
            If Math1(id).m = 1 Then
                For i = 0 To Math1(id).K1.Length - 1
                    obj2_d(0, i) = Math1(id).K1(0, i)
                Next
            ElseIf Math1(id).m = Math1(id).K1.Length Then
                For i = 0 To Math1(id).K1.Length - 1
                    obj2_d(0, i) = Math1(id).K1(i, 0)
                Next
            Else
                For i = 0 To 1
                    obj2_d(0, i) = Math1(id).K1(0, i)
                    obj2_d(0, i + 2) = Math1(id).K1(1, i)
                Next
            End If
        Else
            Try
                obj2_d(0, 0) = CDbl(obj2)
            Catch ex As Exception
                DispContant("无法识别的变量:" & obj2)
                Exit Sub
            End Try
        End If
        out = quaternions_Call(obj1_d, obj2_d, Type_)
        ' A Nothing result ends the command with nothing stored.
        If out Is Nothing Then Exit Sub
        id = MathIndex(name_)
        Me.Math1(id).m = 1
        Me.Math1(id).SetK(out)
        显示矩阵(out, 1, id)
    End Sub
End Class
