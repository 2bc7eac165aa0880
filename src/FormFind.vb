''' <summary>
''' Find box of both consoles: searches rich for the text, without regard to case, from the end of
''' its selection on, and selects the match. The consoles set findTxe and rich before each Show.
''' </summary>
Public Class FormFind
    Public rich As RichTextBox '被查找的文本框

    ''' <summary>
    ''' The search text. It is the box itself, so that setting it again on an open window (a second
    ''' Show does not load it again) shows the new word.
    ''' </summary>
    Public Property findTxe As String
        Get
            Return TextBox_Find.Text
        End Get
        Set(ByVal value As String)
            TextBox_Find.Text = value
        End Set
    End Property

    Private Sub FormFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormNumber.SetApplicationBackColorCall(Me, FormNumber.BackColor)
        Me.TopMost = FormNumber.TopMost
        Me.Owner = FormNumber
        FormNumber.OpenForm(Me, FormNumber.Opacity)
    End Sub

    Private Sub Button_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Find.Click
        If findTxe = "" Then Exit Sub
        ' RichTextBoxFinds.None ignores case. Past the last match the search starts again at the
        ' top.
        Dim i As Integer = rich.Find(findTxe, rich.SelectionStart + rich.SelectionLength, RichTextBoxFinds.None)
        If i = -1 Then i = rich.Find(findTxe, 0, RichTextBoxFinds.None)
        If i = -1 Then
            Label_State.Text = "找不到:" & findTxe
        Else
            Label_State.Text = ""
            ' Find selects the match itself only on Windows; under Mono the selection stays.
            rich.Select(i, findTxe.Length)
            rich.ScrollToCaret()
            ' The console shows its selection only while it has the focus.
            rich.Focus()
        End If
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        ' Disposed, the default instance is made anew at the next use.
        FormNumber.CloseForm2(Me)
        Me.Dispose()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' 132 is WM_NCHITTEST. Turning HTCLIENT (1) into HTCAPTION (2) lets this borderless form
        ' be dragged from any point of its client area.
        If m.Msg = 132 And m.Result = CType(1, System.IntPtr) Then m.Result = CType(2, System.IntPtr)
    End Sub
End Class
