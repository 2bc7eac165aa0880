' Turns a list of keywords and names into sets of symbol, math and plural indexes and passes them
' to one of three writers, and loads data from a file chosen by name or through a dialog.
' SaveStream expands the keywords "all", "sym", "matrix" and "plural" into full ranges. Otherwise
' it resolves each word through GetSymIndex and GetMathIndex and drops duplicates. ImportData
' resolves its last entry to a path and picks SK_Read or Txt_Read by extension.
Imports System.IO

Partial Public Class FormNumber
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' IsText picks the writer: 0 text, 1 stream, 2 Excel. Any other value writes nothing.
    ''' </summary>
    Public Sub SaveStream(ByVal arry() As String, ByRef FilePath As String, ByRef IsText As Short)
        Dim i, j As Integer
        Dim MathIndex(), SymIndex(), PluralIndex() As Integer
        Dim IsAllSym, IsAllMath, IsAllPlural As Integer
        ReDim SymIndex(0), MathIndex(0), PluralIndex(0)

        ' "all" selects the full symbol and math sets but not plural, and stops the scan, so words
        ' after it are ignored.
        j = arry.Length - 1
        For i = 0 To j
            If arry(i) = "all" Then
                IsAllSym = -1
                IsAllMath = -1
                Exit For
            ElseIf arry(i) = "sym" Then
                IsAllSym = -1
            ElseIf arry(i) = "matrix" Then
                IsAllMath = -1
            ElseIf arry(i) = "plural" Then
                IsAllPlural = -1
            End If
        Next

        ' Each array is left Nothing here, and Nothing later marks a set with no selection.
        Erase SymIndex
        Erase MathIndex
        Erase PluralIndex

        If IsAllSym = -1 Then
            ' SymsMath is read as two rows, so Length \ 2 is its column count, and column 0 is
            ' skipped. For a 2x5 table, 10 \ 2 - 1 = 4, reduced to 3, gives SymIndex = {1,2,3,4}.
            ' With one column or none, SymIndex stays Nothing.
            IsAllSym = (SymsMath.Length \ 2) - 1
            If IsAllSym > 0 Then
                IsAllSym -= 1
                ReDim SymIndex(IsAllSym)
                Do While IsAllSym >= 0
                    SymIndex(IsAllSym) = IsAllSym + 1
                    IsAllSym -= 1
                Loop
            End If
        Else

            IsAllSym = -1
            For i = 0 To j
                Dim index As Integer
                ' Unrecognised names return -1 and are skipped, and the array grows one slot per
                ' hit.
                index = GetSymIndex(arry(i))
                If index = -1 Then Continue For

                IsAllSym += 1
                ReDim Preserve SymIndex(IsAllSym)
                SymIndex(IsAllSym) = index
            Next

            ' Duplicates are removed in place. A repeat is overwritten by the last live element, j
            ' shrinks, and the same slot is checked again. For {3,5,3,7} the second 3 becomes 7,
            ' giving {3,5,7}, so order is not kept.
            If Not SymIndex Is Nothing Then
                j = SymIndex.Length - 1
                For i = 0 To j - 1
                    IsAllSym = i + 1
                    Do While IsAllSym <= j
                        If SymIndex(i) = SymIndex(IsAllSym) Then
                            SymIndex(IsAllSym) = SymIndex(j)
                            j -= 1
                        Else
                            IsAllSym += 1
                        End If
                    Loop
                Next
                ' The array is trimmed only when duplicates were dropped.
                If SymIndex.Length > j + 1 Then ReDim Preserve SymIndex(j)
            End If

        End If

        If IsAllMath = -1 Then
            ' Unlike symbols, math indexes start at 0 and cover every entry of Math1.
            IsAllMath = Math1.Length - 1
            ReDim MathIndex(IsAllMath)
            For i = 0 To IsAllMath
                MathIndex(i) = i
            Next
        Else
            IsAllSym = -1
            ' This uses arry.Length because j was reused above. IsAllSym serves here only as a
            ' counter.
            For i = 0 To arry.Length - 1
                Dim index As Integer
                index = GetMathIndex(arry(i))
                If index = -1 Then Continue For

                IsAllSym += 1
                ReDim Preserve MathIndex(IsAllSym)
                MathIndex(IsAllSym) = index
            Next

            If MathIndex IsNot Nothing Then
                j = MathIndex.Length - 1
                For i = 0 To j - 1
                    IsAllSym = i + 1
                    Do While IsAllSym <= j
                        If MathIndex(i) = MathIndex(IsAllSym) Then
                            MathIndex(IsAllSym) = MathIndex(j)
                            j -= 1
                        Else
                            IsAllSym += 1
                        End If
                    Loop
                Next
                If MathIndex.Length > j + 1 Then ReDim Preserve MathIndex(j)
            End If
        End If

        If IsAllPlural = -1 Then
            ' Plural indexes appear only when "plural" was given, and they then cover all of
            ' PluralRunData from 0.
            IsAllPlural = PluralRunData.Length - 1
            ReDim PluralIndex(IsAllPlural)
            Do While IsAllPlural >= 0
                PluralIndex(IsAllPlural) = IsAllPlural
                IsAllPlural -= 1
            Loop
        End If


        ' Nothing is written when all three sets are Nothing.
        If (Not (MathIndex Is Nothing)) Or (Not (SymIndex Is Nothing)) _
        Or (Not (PluralIndex Is Nothing)) Then
            If IsText = 0 Then
                Run_Function.Txt_Write(FilePath, SymIndex, MathIndex, PluralIndex)
            ElseIf IsText = 1 Then
                Run_Function.SK_Write(FilePath, SymIndex, MathIndex, PluralIndex)
            ElseIf IsText = 2 Then
                ' The Excel writer takes math before symbols.
                SaveAsExcelFile(FilePath, MathIndex, SymIndex, PluralIndex)
            End If
        End If


    End Sub

    ''' <summary>
    ''' 导入数据
    ''' </summary>
    ''' <param name="arry">最后一项不是有效文件时，打开对话框，否则最后一个作为文件名</param>
    ''' <param name="IsMatrix">控制数据的类型，决定保存的类型</param>
    ''' <param name="Filter">文件过滤器</param>
    Private Sub ImportData(ByRef arry() As String, ByRef IsMatrix As Boolean, ByRef Filter As String)
        Dim FileName As String
        Dim i As Integer

        ' A last entry that names a symbol takes its file name from row 1 of that SymsMath column.
        ' Any other last entry is used as a path.
        i = arry.Length - 1 : i = GetSymIndex(arry(i))
        If i <> -1 Then
            FileName = SymsMath(1, i)
        Else
            FileName = arry(arry.Length - 1)
        End If

        ' An existing path is cut from the ByRef array, so the caller and SK_Read see only the
        ' names before it. If it was the only entry, nothing is loaded.
        If My.Computer.FileSystem.FileExists(FileName) Then
            i = arry.Length - 2
            If i < 0 Then Exit Sub
            ReDim Preserve arry(i)
        Else
            Dim lis As New OpenFileDialog
            lis.Filter = Filter
            ' If the user cancels the dialog, nothing is loaded.
            If lis.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
            FileName = lis.FileName
        End If

        ' Filter is reused for the lowercased name so the extension test ignores case.
        Filter = FileName.ToLower
        If Filter.EndsWith(".stream") Then
            ' Only the stream reader receives the names and IsMatrix.
            Run_Function.SK_Read(FileName, arry, IsMatrix)
        Else
            Run_Function.Txt_Read(FileName)
        End If
    End Sub

    Private Sub 导入ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 导入ToolStripMenuItem.Click
        ' This passes a one-element array holding no name, with IsMatrix True. The sibling item
        ' passes False.
        ImportData(New String(0) {}, True, "*.Stream;*.Txt|*.Stream;*.Txt")
    End Sub

    Private Sub 导入ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 导入ToolStripMenuItem1.Click
        ImportData(New String(0) {}, False, "*.Stream;*.Txt|*.Stream;*.Txt")
    End Sub

End Class
