''' <summary>
''' The About box: the program's name and version, as the main window's title carries them.
''' </summary>
Public Class FormDescription

    Private Sub FormDescription_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormNumber.SetApplicationBackColorCall(Me, FormNumber.BackColor)
        Label_Name.Text = FormNumber.Text
        Me.TopMost = FormNumber.TopMost
        FormNumber.OpenForm(Me, FormNumber.Opacity)
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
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
