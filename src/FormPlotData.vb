''' <summary>
''' Reads the data values of chosen points off a picture of a plot. After an image is opened, the
''' first two clicks mark the x ticks X1 and X2 and the next two the y ticks Y1 and Y2; every later
''' click adds its (x, y), mapped linearly from these marks, to a matrix text for the console.
''' </summary>
Public Class FormPlotData
    Dim ClickStep As Integer '0-3:依次标定X1,X2,Y1,Y2的位置;4:取点
    Dim Pixel(3) As Integer 'X1,X2处的横坐标与Y1,Y2处的纵坐标(像素)
    Dim Points As String = "" '已取点,形如x1,y1;x2,y2

    Private Sub FormPlotData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormNumber.SetApplicationBackColorCall(Me, FormNumber.BackColor)
        ShowTip()
        Me.TopMost = FormNumber.TopMost
        FormNumber.OpenForm(Me, FormNumber.Opacity)
    End Sub

    Private Sub ShowTip()
        If PictureBox_Image.Image Is Nothing Then
            Label_Tip.Text = "打开一幅图片,填写x轴上两个刻度值X1,X2与y轴上两个刻度值Y1,Y2."
        Else
            Label_Tip.Text = {"点击x轴上X1所在处", "点击x轴上X2所在处", "点击y轴上Y1所在处", "点击y轴上Y2所在处", "点击要取值的点"}(ClickStep)
        End If
    End Sub

    Private Sub Button_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Open.Click
        Dim OFD As New OpenFileDialog
        OFD.Filter = "图片|*.bmp;*.jpg;*.jpeg;*.png;*.gif|*.*|*.*"
        If OFD.ShowDialog = DialogResult.OK Then
            PictureBox_Image.Image = Image.FromFile(OFD.FileName)
            ClickStep = 0
            Points = ""
            TextBox_Data.Text = ""
            ShowTip()
        End If
    End Sub

    ''' <summary>
    ''' Click positions are taken in the picture box; the zoomed image is a linear view of the
    ''' picture, so values come out the same as on the picture itself.
    ''' </summary>
    Private Sub PictureBox_Image_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_Image.MouseClick
        If PictureBox_Image.Image Is Nothing Then Exit Sub
        If ClickStep < 2 Then
            Pixel(ClickStep) = e.X
        ElseIf ClickStep < 4 Then
            Pixel(ClickStep) = e.Y
        Else
            Dim x1 As Double = Val(TextBox_X1.Text), x2 As Double = Val(TextBox_X2.Text)
            Dim y1 As Double = Val(TextBox_Y1.Text), y2 As Double = Val(TextBox_Y2.Text)
            Dim x As Double = x1 + (e.X - Pixel(0)) * (x2 - x1) / (Pixel(1) - Pixel(0))
            Dim y As Double = y1 + (e.Y - Pixel(2)) * (y2 - y1) / (Pixel(3) - Pixel(2))
            If Points <> "" Then Points &= ";"
            Points &= x.ToString & "," & y.ToString
            ' A matrix the console takes as it is, one point a row.
            TextBox_Data.Text = "[" & Points & "]"
        End If
        ClickStep = Math.Min(ClickStep + 1, 4)
        ShowTip()
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        FormNumber.CloseForm2(Me)
        Me.Dispose()
    End Sub

    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' 132 is WM_NCHITTEST. Turning HTCLIENT (1) into HTCAPTION (2) lets this borderless form
        ' be dragged from any point of its client area.
        If m.Msg = 132 And m.Result = CType(1, System.IntPtr) Then m.Result = CType(2, System.IntPtr)
    End Sub
End Class
