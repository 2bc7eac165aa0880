' Adds command handlers to the FormNumber window for saving data, matrix operations, polynomial
' roots, big-number roots, series sums, help and plugins. Matrix commands read their inputs from
' the shared Math1 array through GetMathIndex. They write results into the slot that MathIndex
' returns for the target name and show them with 显示矩阵. Symbol commands use the SymsMath table
' through GetSymIndex and SymIndex, and text results and errors go through DispContant. AddPlugin
' stores each plugin file path in a menu item's ToolTipText, and Plugin_Click reads it back from
' there.
Option Explicit On
Option Infer Off

Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System


Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Treats the last element of par as the target path and the rest as the items to save. An
    ''' existing file is overwritten. A name without a backslash opens a save dialog whose default
    ''' name comes from the current date and time. Any other path is first tested by writing and
    ''' then deleting an empty file. The extension of the chosen path then selects the SaveStream
    ''' mode.
    ''' </summary>
    Private Sub SaveData(ByVal par() As String)
        Dim sp As String
        Dim LastIndex As Integer = par.Length - 1
        If My.Computer.FileSystem.FileExists(par(LastIndex)) = False Then
            If par(LastIndex).IndexOf("\") = -1 Then
                Dim saveF As SaveFileDialog = New SaveFileDialog()
                saveF.Filter = "*.Stream|*.Stream|*.Txt|*.Txt|*.xls|*.xls"
                ' The parts are not zero-padded, so month 3, day 2 and time 9:05:07 end the name
                ' with _3_2_9_5_7.
                saveF.FileName = Now.Year.ToString & "_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Now.Hour.ToString & "_" & Now.Minute.ToString & "_" & Now.Second.ToString
                If saveF.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' On this branch par keeps its last element, so the typed name reaches
                    ' SaveStream along with the data items.
                    sp = saveF.FileName
                Else
                    Exit Sub
                End If
            Else
                Try
                    ' Writing and deleting an empty file checks that the path can be created. Any
                    ' exception reports the last argument as unrecognized and saves nothing.
                    My.Computer.FileSystem.WriteAllText(par(LastIndex), "", False)
                    My.Computer.FileSystem.DeleteFile(par(LastIndex))
                Catch ex As Exception
                    DispContant("最后一个变量无法识别")
                    Exit Sub
                End Try
                sp = par(LastIndex)
                ' Removes the path from par. A single-element array is kept but blanked; a longer
                ' one is shortened by one.
                If LastIndex = 0 Then
                    par(0) = ""
                Else
                    LastIndex -= 1
                    ReDim Preserve par(LastIndex)
                End If
            End If
        Else
            sp = par(LastIndex)
            If LastIndex = 0 Then
                par(0) = ""
            Else
                LastIndex -= 1
                ReDim Preserve par(LastIndex)
            End If
        End If
        ' The extension match ignores case: .stream uses mode 1, .txt mode 0 and .xls mode 2. Any
        ' other extension returns without saving or reporting.
        If sp.ToLower.EndsWith(".stream") Then
            Me.SaveStream(par, sp, 1)
        ElseIf sp.ToLower.EndsWith(".txt") Then
            Me.SaveStream(par, sp, 0)
        ElseIf sp.ToLower.EndsWith(".xls") Then
            Me.SaveStream(par, sp, 2)
        Else
            Exit Sub
        End If
        DispContant("数据已经保存到:" & sp)
        Exit Sub
    End Sub

    Private Sub ToolStripMenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem11.Click
        ' Hands the current selection and the expression box itself to the find form before
        ' showing it.
        FormFind.findTxe = Me.RichTextBox_express.SelectedText
        FormFind.rich = Me.RichTextBox_express
        FormFind.Show()
    End Sub

    ''' <summary>
    ''' Reverses the order of all elements of matrix a, read row by row, while keeping its shape,
    ''' and stores the result under name_. For [[1,2],[3,4]] the flat sequence 1,2,3,4 is written
    ''' back as 4,3,2,1, giving [[4,3],[2,1]].
    ''' </summary>
    Private Sub Reverse(ByVal a As String, ByVal name_ As String)
        Dim index As Integer = GetMathIndex(a)
        If index = -1 Then
            DispContant("无法识别的矩阵变量:" & a)
            Exit Sub
        End If
        Dim i, j As Integer
        Dim MatrixK(0, 0) As Double
        Dim t1 As Integer = Math1(index).m
        Math1(index).GetK(MatrixK)
        ' n is the last column index: total elements divided by the row count, minus one.
        Dim n As Integer = MatrixK.Length \ t1 - 1
        t1 -= 1
        i = MatrixK.Length - 1
        Dim T2(i) As Double
        ' The first pass fills T2 from its end and the second reads it from the start, which
        ' reverses the row-major order.
        For index = 0 To t1
            For j = 0 To n
                T2(i) = MatrixK(index, j)
                i -= 1
            Next
        Next
        i = 0
        For index = 0 To t1
            For j = 0 To n
                MatrixK(index, j) = T2(i)
                i += 1
            Next
        Next
        ' index is reused here to hold the slot of the result variable returned by MathIndex.
        index = MathIndex(name_)
        Math1(index).m = t1 + 1
        Math1(index).SetK(MatrixK)
        显示矩阵(MatrixK, t1 + 1, index)
    End Sub
    ''' <summary>
    ''' Sorts the elements of the first named matrix in ascending order and applies the same
    ''' permutation to every further named matrix. Each further matrix must match the first in row
    ''' count and element count. A numeric last argument is read as a layout flag instead of a
    ''' matrix name: nonzero writes values back column by column, while zero or absent writes them
    ''' row by row. Results are appended to Math1 as new variables and the inputs are left in place.
    ''' </summary>
    Private Sub SortNumber(ByVal pars() As String, ByVal name_ As String)
        Dim index, c, m, i As Integer
        Dim sort(,) As Integer
        Dim T2() As Double
        Dim T1 As Double
        Dim succeed As Boolean = False
        Dim b1 As Boolean
        Dim number As Matrix() = New Matrix(0) {}
        Dim LastIndex As Integer = pars.Length - 1
        If LastIndex > 0 Then
            Try
                ' CInt throws for a matrix name, which skips the decrement, so that argument stays
                ' in the matrix list. Any number is consumed as the flag, and only a nonzero one
                ' sets succeed.
                If CInt(pars(LastIndex)) Then
                    succeed = True
                End If
                LastIndex -= 1
            Catch ex As Exception

            End Try
            ReDim number(LastIndex)
        End If

        index = GetMathIndex(pars(0))
        If index = -1 Then
            DispContant("无法识别的矩阵变量:" & pars(0))
            Exit Sub
        End If

        number(0) = New Matrix
        number(0).m = Math1(index).m
        number(0).SetK(Math1(index).K1)
        ' Copies each further matrix from the last one down to index 1, stopping at the first
        ' unknown name or shape mismatch.
        While LastIndex > 0
            index = GetMathIndex(pars(LastIndex))
            If index = -1 Then
                DispContant("无法识别的矩阵变量:" & pars(LastIndex))
                Exit Sub
            End If

            number(LastIndex) = New Matrix
            number(LastIndex).m = Math1(index).m
            number(LastIndex).SetK(Math1(index).K1)
            If number(LastIndex).m <> number(0).m Or number(LastIndex).K1.Length <> number(0).K1.Length Then
                DispContant(pars(0) & "矩阵与矩阵" & pars(LastIndex) & "维数不一致")
                Exit Sub
            End If
            LastIndex -= 1
        End While
        ' For each flattened element, sort keeps its original row and column so that later
        ' matrices can be permuted the same way.
        ReDim sort(number(0).K1.Length - 1, 1)
        ReDim T2(number(0).K1.Length - 1)
        c = 0
        For index = 0 To number(0).m - 1
            For i = 0 To number(0).K1.Length \ number(0).m - 1
                T2(c) = number(0).K1(index, i)
                sort(c, 0) = index
                sort(c, 1) = i
                c += 1
            Next
        Next
        b1 = False
        ' Gap sort: passes at gap c repeat until one makes no swap, then the gap halves. The final
        ' gap-1 passes act as a bubble sort, so T2 ends ascending. For 5 elements the gaps are 3,
        ' then 1, and the loop ends when the gap reaches 0.
        c = (T2.Length + 1) \ 2
        Do While (1)
            For index = 0 To T2.Length - c - 1
                If T2(index) > T2(index + c) Then
                    b1 = True
                    T1 = T2(index)
                    T2(index) = T2(index + c)
                    T2(index + c) = T1
                    m = sort(index, 0)
                    sort(index, 0) = sort(index + c, 0)
                    sort(index + c, 0) = m
                    m = sort(index, 1)
                    sort(index, 1) = sort(index + c, 1)
                    sort(index + c, 1) = m
                End If
            Next
            If b1 Then
                b1 = False
            Else
                c \= 2
                If c <= 0 Then
                    Exit Do
                End If
            End If
        Loop
        c = 0
        ' Column-major fill: for a 2×2 key with sorted values 1,2,3,4 this gives [[1,3],[2,4]],
        ' while the else branch gives [[1,2],[3,4]].
        If succeed Then
            For m = 0 To number(0).K1.Length \ number(0).m - 1
                For index = 0 To number(0).m - 1
                    number(0).K1(index, m) = T2(c)
                    c += 1
                Next
            Next

            For i = 1 To number.Length - 1
                For index = 0 To T2.Length - 1
                    ' Gathers each companion matrix's values in the key's sorted order, using the
                    ' saved positions.
                    T2(index) = number(i).K1(sort(index, 0), sort(index, 1))
                Next
                c = 0
                For m = 0 To number(0).K1.Length \ number(0).m - 1
                    For index = 0 To number(0).m - 1
                        number(i).K1(index, m) = T2(c)
                        c += 1
                    Next
                Next
            Next
        Else
            For index = 0 To number(0).m - 1
                For m = 0 To number(0).K1.Length \ number(0).m - 1
                    number(0).K1(index, m) = T2(c)
                    c += 1
                Next
            Next

            For i = 1 To number.Length - 1
                For index = 0 To T2.Length - 1
                    T2(index) = number(i).K1(sort(index, 0), sort(index, 1))
                Next
                c = 0
                For index = 0 To number(0).m - 1
                    For m = 0 To number(0).K1.Length \ number(0).m - 1
                        number(i).K1(index, m) = T2(c)
                        c += 1
                    Next
                Next
            Next
        End If

        ' Math1 grows by one slot per result matrix, and m is then moved back to the first new
        ' slot.
        m = Math1.Length + number.Length - 1
        ReDim Preserve Math1(m)
        If number.Length > 1 Then
            ' When companion matrices are present, the key result gets a 1 suffix like them; on
            ' its own it takes name_ unchanged.
            number(0).Name = name_ & "1"
        Else
            number(0).Name = name_
        End If
        m = m - number.Length + 1
        Math1(m) = number(0)
        显示矩阵(number(0).K1, number(0).m, m)

        For i = 1 To number.Length - 1
            ' Each companion result is named after its own argument plus 1.
            number(i).Name = pars(i) & "1"
            m += 1
            Math1(m) = number(i)
            显示矩阵(number(i).K1, number(0).m, m)
        Next
    End Sub
    ''' <summary>
    ''' Finds all roots of a polynomial whose coefficients run from the highest power down. The
    ''' coefficients come from a one-row matrix or from a symbol or literal parsed in variable x.
    ''' The roots are the eigenvalues of a companion matrix; when only even powers occur, the
    ''' polynomial is solved in x squared and both square roots of each root are reported. The
    ''' output is the equation and roots as text, plus an n×2 matrix of real and imaginary parts
    ''' stored under name_.
    ''' </summary>
    Private Sub Poly4Solve_(ByVal a As String, ByVal x As String, ByVal name_ As String)
        Dim index, b, index2 As Integer
        Dim j, k As Integer
        Dim MathArray(0, 0) As Double
        Dim m2(,) As Double
        Dim ReturnArray(0, 0) As Double
        index = GetMathIndex(a)
        Dim anss As String
        If index = -1 Then
            index = GetSymIndex(a)
            If index = -1 Then
                anss = a
            Else
                anss = SymsMath(1, index)
            End If
            If PolyGetMatrixFromSym(anss, x, MathArray) = False Then
                DispContant("错误的变量:" & a)
                Exit Sub
            End If
        Else
            If Math1(index).m > 1 Then
                DispContant("参数必须是行数为1的矩阵变量")
                Exit Sub
            End If
            Math1(index).GetK(MathArray)
        End If
        ' index2 is the highest coefficient index. b counts the power down from index2 to 0 while
        ' the equation text is built.
        index2 = MathArray.Length - 1
        b = index2
        a = ""
        For index = 0 To index2
            If MathArray(0, index) > 0 Then
                a = a & "+" & MathArray(0, index).ToString & "*" & x & "^" & b.ToString
            ElseIf MathArray(0, index) < 0 Then
                a = a & "-" & (System.Math.Abs(MathArray(0, index)).ToString & "*" & x & "^" & b.ToString)
            End If
            b -= 1
        Next
        If a.StartsWith("+") Then
            a = Mid(a, 2, a.Length - 1)
        End If
        ' Tidies the text: x^0 terms lose the variable, x^1 becomes x, and a unit coefficient 1*
        ' is dropped. For [1,-3,2], the raw 1*x^2-3*x^1+2*x^0 becomes x^2-3*x+2.
        a = a.Replace("*" & x & "^0", "")
        a = RegReplace(a, x & "\^1" & "\b", x)
        a = RegReplace(a, "\b1" & "\*", "")
        a = "方程:" & a & "=0 的根如下" & vbNewLine
        ' Skips leading zero coefficients. index ends at the first nonzero one, or past the end if
        ' all are zero.
        For index = 0 To index2
            If MathArray(0, index) <> 0 Then
                Exit For
            End If
        Next

        b = index2 - index
        ' b is the degree. A constant or all-zero input gives b below 1 and is rejected.
        If b < 1 Then
            DispContant("参数有误")
            Exit Sub
        End If
        ' For an even degree, this loop checks the odd-power coefficients. An early exit leaves k
        ' below index2, and k is then set to 0 to mark the general case. Odd degrees never assign
        ' k, so it stays 0.
        If b Mod 2 = 0 Then
            For k = index + 1 To index2 - 1 Step 2
                If MathArray(0, k) <> 0 Then
                    Exit For
                End If
            Next
            If k < index2 Then
                k = 0
            Else
                ' All odd powers are zero here, so the even-power coefficients are packed toward
                ' the end to form a polynomial in y = x^2. For [1,0,-5,0,4] the tail becomes
                ' [1,-5,4] with index 2 and degree 2. k finishes at -2, which selects the
                ' square-root branch.
                For k = index2 - 2 To index Step -2
                    index2 -= 1
                    MathArray(0, index2) = MathArray(0, k)
                Next
                index = index2
                index2 = MathArray.Length - 1
                b = index2 - index
            End If
        End If
        ' Builds a companion matrix whose size is the degree. Its first row holds the remaining
        ' coefficients divided by the negated leading one, with ones on the subdiagonal. For
        ' x^2-3x+2 it is [[3,-2],[1,0]], whose eigenvalues 1 and 2 are the roots.
        ReDim m2(b - 1, b - 1)
        b = 0
        For j = index + 1 To index2
            m2(0, b) = -MathArray(0, j) / MathArray(0, index)
            b += 1
        Next
        index2 -= index
        For b = 1 To index2 - 1
            m2(b, b - 1) = 1
        Next
        If Run_Function.Math_Matrix_EigenValue(m2, index2, 400, 10, ReturnArray, True) Then
            ' ReturnArray has one row per eigenvalue, with the real part in column 0 and the
            ' imaginary part in column 1.
            index2 = ReturnArray.Length \ 2
            If k = 0 Then
                ReDim m2(index2 - 1, 1)
                For index = 0 To index2 - 1
                    m2(index, 0) = ReturnArray(index, 0)
                    m2(index, 1) = ReturnArray(index, 1)
                    a = a & "x(" & (index + 1).ToString & ")= "
                    ' A purely real or purely imaginary value prints one part; any other value
                    ' prints as real ± imaginary i.
                    If ReturnArray(index, 1) = 0 Then
                        a = a & ReturnArray(index, 0).ToString
                    ElseIf ReturnArray(index, 0) = 0 Then
                        a = a & ReturnArray(index, 1).ToString & "i"
                    Else
                        a = a & ReturnArray(index, 0).ToString
                        If ReturnArray(index, 1) < 0 Then
                            a = a & " - " & (-ReturnArray(index, 1)).ToString
                        Else
                            a = a & " + " & ReturnArray(index, 1).ToString
                        End If
                        a = a & "i"
                    End If
                    a = a & vbNewLine
                Next
            Else
                ' Each eigenvalue is a root in x^2, so its complex square root c and -c both
                ' become roots, which doubles the row count.
                ReDim m2(index2 + index2 - 1, 1)
                Dim d As Plural = New Plural
                Dim c As Plural = New Plural
                b = 0
                For index = 0 To index2 - 1
                    d.Real = ReturnArray(index, 0)
                    d.Imag = ReturnArray(index, 1)
                    c = d.PluralSqrt(d)
                    m2(b, 0) = c.Real
                    m2(b, 1) = c.Imag

                    a = a & "x(" & (b + 1).ToString & ")= "
                    If m2(b, 1) = 0 Then
                        a = a & m2(b, 0).ToString
                    ElseIf m2(b, 0) = 0 Then
                        a = a & m2(b, 1).ToString & "i"
                    Else
                        a = a & m2(b, 0).ToString
                        If m2(b, 1) < 0 Then
                            a = a & " - " & (-m2(b, 1)).ToString
                        Else
                            a = a & " + " & m2(b, 1).ToString
                        End If
                        a = a & "i"
                    End If
                    a = a & vbNewLine
                    b += 1

                    m2(b, 0) = -c.Real
                    m2(b, 1) = -c.Imag
                    a = a & "x(" & (b + 1).ToString & ")= "
                    If m2(b, 1) = 0 Then
                        a = a & m2(b, 0).ToString
                    ElseIf m2(b, 0) = 0 Then
                        a = a & m2(b, 1).ToString & "i"
                    Else
                        a = a & m2(b, 0).ToString
                        If m2(b, 1) < 0 Then
                            a = a & " - " & (-m2(b, 1)).ToString
                        Else
                            a = a & " + " & m2(b, 1).ToString
                        End If
                        a = a & "i"
                    End If
                    a = a & vbNewLine
                    b += 1

                Next

                ' index2 becomes the row count of m2 for storage.
                index2 = index2 + index2
            End If
            DispContant(a)
            b = MathIndex(name_)
            Math1(b).m = index2
            Math1(b).SetK(m2)
            显示矩阵(m2, index2, b)
        Else
            DispContant("求解失败。请尝试其它方法")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Opens the function's page in help.chm when the lowercased selection, after StrConvSK,
    ''' appears between bar delimiters in FunctionPlurlName. Otherwise it opens the general page.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Dim p As String = ApplicationDirectoryName & "help.chm"
        If My.Computer.FileSystem.FileExists(p) Then
            Dim topicStr As String
            If FunctionPlurlName.ToLower.IndexOf("|" & StrConvSK(Me.RichTextBox_express.SelectedText.ToLower) & "|") > -1 Then
                topicStr = "/算式解析/" & Me.RichTextBox_express.SelectedText & ".htm"
                Help.ShowHelp(Me, p, topicStr)
            Else
                topicStr = "/复数运算.html"
                Help.ShowHelp(Me, p, topicStr)
            End If
        Else
            MessageBox.Show("Help文件丢失.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Only a 0 result is reported. For an already-listed plugin (-1), AddPlugin just refreshes the
    ''' stored path.
    ''' </summary>
    Private Sub 添加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 添加ToolStripMenuItem.Click
        Dim dlg As OpenFileDialog = New OpenFileDialog() '提供一个通用对话框
        If (dlg.ShowDialog() = DialogResult.OK) Then
            Dim r As Int16 = AddPlugin(dlg.FileName)
            If r = 0 Then
                MessageBox.Show("不能识别的插件。")
            End If
        End If
    End Sub
    ''' <summary>
    ''' The menu item's ToolTipText holds the file path set by AddPlugin. An .exe is started as a
    ''' process. Any other file is loaded as an assembly, and the parameterless Open method of its
    ''' plugin.plugin type is invoked on a new instance. Failures show a message box.
    ''' </summary>
    Private Sub Plugin_Click(ByVal obj As System.Windows.Forms.ToolStripItem, ByVal e As System.EventArgs)
        If My.Computer.FileSystem.FileExists(obj.ToolTipText) Then
            If obj.ToolTipText.ToLower.EndsWith(".exe") Then
                '执行普通程序。
                Try
                    System.Diagnostics.Process.Start(obj.ToolTipText)
                Catch ex As Exception
                    MessageBox.Show("操作失败!")
                End Try
            Else
                '执行动态连接库。
                Try
                    Dim bin As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(obj.ToolTipText)
                    '//获取class 类型
                    Dim demoType As Type = bin.GetType("plugin.plugin")
                    '//创建实例
                    Dim demo As Object = bin.CreateInstance(demoType.FullName)
                    '调用方法
                    demoType.GetMethod("Open").Invoke(demo, Nothing)
                Catch ex As Exception
                    MessageBox.Show("操作失败!")
                End Try
            End If
        Else
            MessageBox.Show(obj.ToolTipText & ":文件丢失!")
        End If
    End Sub
    ''' <summary>
    ''' Returns 1 when a new menu item is added and -1 when an item with the same plugin name exists
    ''' and only its path is updated. Returns 0 on any exception, such as a missing plugin.plugin
    ''' type or Name method.
    ''' </summary>
    Private Function AddPlugin(ByVal PluginFile As String) As Int16
        Try
            Dim bin As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(PluginFile)
            '//获取class 类型
            Dim demoType As Type = bin.GetType("plugin.plugin")
            '//创建实例
            Dim demo As Object = bin.CreateInstance(demoType.FullName)
            Dim pluginName As String
            '调用方法
            pluginName = demoType.GetMethod("Name").Invoke(demo, Nothing)
            '//把模块添加到菜单上。
            Dim mni As System.Windows.Forms.ToolStripItem
            ' Matching is by displayed name, so two files that report the same name share one menu
            ' item.
            For Each mni In Me.Tool_Plugin.DropDownItems
                If mni.Text = pluginName Then
                    mni.ToolTipText = PluginFile
                    Return -1
                End If
            Next
            '添加一个菜单。
            mni = Me.Tool_Plugin.DropDownItems.Add(pluginName)
            mni.ToolTipText = PluginFile
            ' The handler reads the path back from ToolTipText, so the two must stay in step.
            AddHandler mni.Click, AddressOf Plugin_Click
            Return 1
        Catch ex As Exception
            Return 0 '无效。
        End Try
    End Function

    ''' <summary>
    ''' Needs at least a 3×3 array. Returns the sum of the three principal 2×2 minors: A00A11 +
    ''' A00A22 + A11A22 − A01A10 − A02A20 − A12A21. The identity matrix gives 3.
    ''' </summary>
    Private Function MechanicsI2(ByVal A(,) As Double) As Double
        MechanicsI2 = A(0, 0) * (A(2, 2) + A(1, 1)) - A(0, 2) * A(2, 0) - A(0, 1) * A(1, 0) - A(2, 1) * A(1, 2) + A(2, 2) * A(1, 1)
    End Function

    ''' <summary>
    ''' Checks that A is an n×n matrix with n above 1, then gets the transform matrix ret from
    ''' Run_Function.Math_Matrix_Quadratic. It reports each x(i) as a combination of the y(j) terms,
    ''' followed by the resulting form f. Returns False only when the shape check fails.
    ''' </summary>
    Public Function Quadratic(ByVal A(,) As Double, ByVal n As Int32, ByRef ret(,) As Double) As Boolean
        Dim i, j As Int32
        If n * n <> A.Length Or n = 1 Then
            DispContant("求二次型的矩阵必须是阶数大于1的方阵")
            Return False
        End If
        ret = Run_Function.Math_Matrix_Quadratic(A, n)
        Dim r As String = vbNewLine & "二次型格式如下:" & vbNewLine
        Dim x As String
        ' n now holds the last index for the loops below.
        n -= 1
        For i = 0 To n
            r = r & "x(" & i.ToString & ") = "
            x = ""
            For j = 0 To n
                If ret(i, j) > 0 Then
                    x = x & "+" & ret(i, j).ToString & "*y(" & j.ToString & ")"
                ElseIf ret(i, j) < 0 Then
                    x = x & "-" & (-ret(i, j)).ToString & "*y(" & j.ToString & ")"
                End If
            Next
            If x.StartsWith("+") Then
                x = Mid(x, 2, x.Length - 1)
            ElseIf x = "" Then
                x = "0"
            End If
            r = r & x & vbNewLine
        Next
        r = r & "即:f="
        x = ""
        ' The squared-term coefficients are read from A's diagonal as it stands after the
        ' Math_Matrix_Quadratic call.
        For i = 0 To n
            If A(i, i) > 0 Then
                x = x & "+" & A(i, i).ToString & "*y(" & i.ToString & ")^2"
            ElseIf A(i, i) < 0 Then
                x = x & "-" & (-A(i, i)).ToString & "*y(" & i.ToString & ")^2"
            End If
        Next
        If x.StartsWith("+") Then
            x = Mid(x, 2, x.Length - 1)
        ElseIf x = "" Then
            x = "0"
        End If
        r = r & x
        ' Drops unit coefficients such as 1*y(0); the word boundary keeps 21* intact.
        Dim _1xfg As New System.Text.RegularExpressions.Regex("\b1\*")
        r = _1xfg.Replace(r, "")
        DispContant(r)
        Return True
    End Function

    ''' <summary>
    ''' Finds a least-squares solution by Golub's orthogonal method. a1 is the m-row coefficient
    ''' matrix, b1 must have m rows and exactly m elements, and error1 is a tolerance whose absolute
    ''' value is used. The solution has one row per column of a1 and is stored under name_.
    ''' </summary>
    Private Sub Solve8(ByVal a1 As String, ByVal b1 As String, ByVal error1 As String, ByVal name_ As String)
        Dim MathArray(0, 0) As Double
        Dim index, m As Integer
        Dim MathArray2(0, 0) As Double
        Dim n2 As Integer
        Dim ErrorC As Double
        Dim ReturnArray(0, 0) As Double
        index = GetMathIndex(a1)
        If index = -1 Then
            DispContant("无法识别的矩阵变量:" & a1)
            Exit Sub
        End If
        m = Math1(index).m
        Math1(index).GetK(MathArray)
        index = GetMathIndex(b1)
        If index = -1 Then
            DispContant("无法识别的矩阵变量:" & b1)
            Exit Sub
        End If
        n2 = Math1(index).m
        Math1(index).GetK(MathArray2)
        If n2 <> m Or MathArray2.Length <> n2 Then
            DispContant("使用本函数进行Golub(正交分解)算法求最小二乘解的时候,前2个参数的维数有问题.")
            Exit Sub
        End If
        Try
            ' A non-numeric tolerance reports the third argument as wrong and stops.
            ErrorC = CDbl(error1)
        Catch ex As Exception
            DispContant("第三个误差控制参数设置出错.")
            Exit Sub
        End Try
        ErrorC = System.Math.Abs(ErrorC)
        If Run_Function.Math_Matrix_GolubSolve(MathArray, m, MathArray2, ErrorC, ReturnArray) Then
            index = MathIndex(name_)
            Math1(index).m =  (MathArray.Length / m)
            Math1(index).SetK(ReturnArray)
            显示矩阵(ReturnArray, Math1(index).m, index)
        Else
            DispContant("本函数运行失败,请检测你的矩阵是否是列满秩矩阵,或者误差控制参数设置为0试一试,或者请尝试其它函数.")
        End If
    End Sub

    ''' <summary>
    ''' Takes the nsqrt-th root of a big number given directly or as a symbol name, and stores the
    ''' result string in the symbol named name_. nsqrt must lie between -9 and 9. np is parsed,
    ''' raised to at least 0 and passed on unchanged.
    ''' </summary>
    Private Sub BgSqrt2(ByVal number As String, ByVal nsqrt As String, ByVal np As String, ByVal name_ As String)
        Dim index As Integer
        index = GetSymIndex(number)
        If index > -1 Then
            number = SymsMath(1, index)
        End If
        Dim nsqrt2 As Integer
        Try
            nsqrt2 = CInt(nsqrt)
            If System.Math.Abs(nsqrt2) > 9 Then
                DispContant("本开方函数只支持开10次以下的算式")
                Exit Sub
            End If
            index = CInt(np)
            If index < 0 Then
                index = 0
            End If
        Catch ex As Exception
            DispContant("参数有误")
            Exit Sub
        End Try
        number = Run_Function.BigNumberSqrt2(number, nsqrt2, index)
        ' np is reused to hold the symbol slot returned by SymIndex, which then serves as the
        ' column index.
        np = SymIndex(name_)

        SymsMath(1, np) = number
        DispSyms(np)

    End Sub
    ''' <summary>
    ''' Hides both list boxes and focuses the active input box: the math box when Button_Express is
    ''' enabled, otherwise the expression box.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ListBox1.Hide()
        ListBox2.Hide()
        If Button_Express.Enabled Then
            Me.RichTextBox_math1.Focus()
        Else
            Me.RichTextBox_express.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Feeds every element of arry, row by row, to Run_Function.EulerSum as terms numbered from 1.
    ''' The function's own return variable is passed as the running sum, and ax as work storage
    ''' sized for every term. The result is therefore whatever that call leaves behind after the
    ''' last term.
    ''' </summary>
    Private Function EulerSum(ByVal arry(,) As Double, ByVal m As Int32) As Double
        Dim ax() As Double
        Dim ErrIndex As Integer
        Dim ix, i, k As Int32
        Dim n As Int32 = arry.Length \ m - 1
        k = arry.Length
        m -= 1
        ReDim ax(k + 1)

        ix = 0
        For i = 0 To m
            For k = 0 To n
                ix += 1
                Run_Function.EulerSum(EulerSum, (arry(i, k)), ix, ax, ErrIndex)
            Next
        Next

    End Function
    ''' <summary>
    ''' Rewrites the elements as an alternating series before summing. bx(i) adds ax(i), 2·ax(2i),
    ''' 4·ax(4i) and so on while the index stays within the element count, and every even i is
    ''' negated. With four elements: bx1 = a1+2a2+4a4, bx2 = −(a2+2a4), bx3 = a3, bx4 = −a4.
    ''' </summary>
    Private Function EulerSum2(ByVal arry(,) As Double, ByVal m As Int32) As Double
        Dim ax(), bx() As Double
        Dim tt As Boolean
        Dim ix, i, k, n As Int32
        Dim t1, t2 As Double
        n = arry.Length \ m - 1
        k = arry.Length
        m -= 1
        tt = False

        ' ax is 1-based, so the doubling index 2i maps directly to array positions.
        ReDim ax(k + 1)
        ReDim bx(k)
        ix = 1
        For i = 0 To m
            For k = 0 To n
                ax(ix) = arry(i, k) : ix += 1
            Next
        Next
        k = arry.Length '求矩阵维数
        For i = 1 To k
            t2 = ax(i)
            t1 = 2.0#
            ix = i + i
            Do While ix <= k
                t2 += t1 * ax(ix) : t1 += t1
                ix += ix
            Loop
            If tt Then t2 = -t2
            tt = Not tt
            bx(i) = t2
        Next
        '以上得到辅助数组。
        '以下执行级数求和
        t2 = 0.0#
        ' ax is passed again as work storage, and ix takes the last argument's place, as in
        ' EulerSum.
        For i = 1 To k
            Run_Function.EulerSum(t2, bx(i), i, ax, ix)
        Next

        EulerSum2 = t2
    End Function
End Class
