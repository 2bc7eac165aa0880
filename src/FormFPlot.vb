''' <summary>
''' A fixed 2-D plot of the matrix pairs (x(i), y(i)), drawn once on Load. Number = True draws every
''' pair in one set of axes with a legend (fplot, geoplot, dataplot); Number = False gives each pair
''' its own small axes (subplot). Legend and cells follow the index order, as FormPlot's legend
''' does. Each matrix is read row by row, as FormPlot does.
''' </summary>
Public Class FormFPlot
    Public Number As Boolean '是否在同一坐标系中绘制所有曲线
    Public x, y As Matrix()
    Public xyName As String() '曲线名称,未设置时用矩阵名

    Private Sub FormFPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        FormNumber.SetApplicationBackColorCall(Me, FormNumber.BackColor)
        ' dataplot sets x only: one matrix is drawn against its index 1..N, two are abscissa and
        ' ordinate.
        If y Is Nothing OrElse y.Length = 0 OrElse y(0) Is Nothing Then
            If x.Length = 1 Then
                Dim Index(0, x(0).K1.Length - 1) As Double
                For i As Integer = 0 To x(0).K1.Length - 1
                    Index(0, i) = i + 1
                Next
                y = x
                x = {New Matrix}
                x(0).m = 1
                x(0).SetK(Index)
            ElseIf x.Length > 1 Then
                y = {x(1)}
                x = {x(0)}
            End If
        End If
        Dim BitMap As New Bitmap(PictureBox_Plot.Width, PictureBox_Plot.Height)
        Dim G As Graphics = Graphics.FromImage(BitMap)
        G.Clear(Color.White)
        G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' Random colours, width 2, as FormPlot gives its curves.
        Dim Rans As New Random
        Dim Pens(x.Length - 1) As Pen
        For i As Integer = 0 To x.Length - 1
            Pens(i) = New Pen(Color.FromArgb(Rans.Next(0, 255), Rans.Next(0, 255), Rans.Next(0, 255)), 2)
        Next
        Dim Axes As New FormPlot '只借用其刻度计算SetCoordinateObj
        If x.Length = 0 Then
            ' PlotSym given a matrix and no expression hands over no pairs; the picture stays
            ' blank.
        ElseIf Number Then
            Dim All(x.Length - 1) As Integer
            For i As Integer = 0 To x.Length - 1
                All(i) = i
            Next
            Dim Area As Rectangle = DrawAxes(G, Axes, New Rectangle(0, 0, BitMap.Width, BitMap.Height), All, Pens, "")
            '图例
            Dim Top As Integer = Area.Top + 10
            For Each i As Integer In All
                Dim Left As Integer = Area.Right - 40 - CInt(G.MeasureString(CurveName(i), Me.Font).Width)
                G.DrawLine(Pens(i), Left, Top + 6, Left + 30, Top + 6)
                G.DrawString(CurveName(i), Me.Font, Brushes.Black, Left + 32, Top)
                Top += 18
            Next
        Else
            ' A grid of near-square cells, filled row by row.
            Dim Cols As Integer = CInt(Math.Ceiling(Math.Sqrt(x.Length)))
            Dim Rows As Integer = CInt(Math.Ceiling(x.Length / Cols))
            Dim W As Integer = BitMap.Width \ Cols
            Dim H As Integer = BitMap.Height \ Rows
            For i As Integer = 0 To x.Length - 1
                DrawAxes(G, Axes, New Rectangle((i Mod Cols) * W, (i \ Cols) * H, W, H), New Integer() {i}, Pens, CurveName(i))
            Next
        End If
        Axes.Dispose()
        G.Dispose()
        PictureBox_Plot.Image = BitMap
        Me.TopMost = FormNumber.TopMost
        FormNumber.OpenForm(Me, FormNumber.Opacity)
    End Sub

    ''' <summary>
    ''' The legend or title of pair i: xyName(i), else the matrix names as y(x), else 曲线n counted
    ''' from the end as FormPlot does.
    ''' </summary>
    Private Function CurveName(ByVal i As Integer) As String
        If xyName IsNot Nothing AndAlso i < xyName.Length AndAlso xyName(i) <> "" Then Return xyName(i)
        If y(i).Name = "" Then Return "曲线" & (x.Length - i).ToString
        If x(i).Name = "" Then Return y(i).Name
        Return y(i).Name & "(" & x(i).Name & ")"
    End Function

    ''' <summary>
    ''' Draws one set of axes in Area with the pairs listed in Pairs and returns the frame of the
    ''' plotting region. Ranges come from the data, the step is FormPlot_Load's (a quarter of the
    ''' range, whole when that is coarse enough) and the ticks and their labels from
    ''' FormPlot.SetCoordinateObj.
    ''' </summary>
    Private Function DrawAxes(ByVal G As Graphics, ByVal Axes As FormPlot, ByVal Area As Rectangle, ByVal Pairs() As Integer, ByVal Pens() As Pen, ByVal Title As String) As Rectangle
        Dim Max_X, Min_x, Max_Y, Min_y As Double
        Max_X = Double.MinValue : Min_x = Double.MaxValue
        Max_Y = Double.MinValue : Min_y = Double.MaxValue
        For Each i As Integer In Pairs
            For Each v As Double In x(i).K1
                Max_X = Math.Max(Max_X, v) : Min_x = Math.Min(Min_x, v)
            Next
            For Each v As Double In y(i).K1
                Max_Y = Math.Max(Max_Y, v) : Min_y = Math.Min(Min_y, v)
            Next
        Next
        ' A constant series still needs a span to be drawn across.
        If Max_X = Min_x Then Max_X += 1 : Min_x -= 1
        If Max_Y = Min_y Then Max_Y += 1 : Min_y -= 1
        Dim x_Value(0), y_Value(0) As Double
        Dim xk(0), yk(0) As String
        Axes.SetCoordinateObj(Max_X, Min_x, x_Value, xk, AxisStep(Max_X, Min_x))
        Axes.SetCoordinateObj(Max_Y, Min_y, y_Value, yk, AxisStep(Max_Y, Min_y))

        Dim y_Length As Integer = 0 'y坐标值的最大宽度
        For Each item As String In yk
            y_Length = Math.Max(y_Length, CInt(G.MeasureString(item, Me.Font).Width))
        Next
        Dim TextHeight As Integer = CInt(G.MeasureString("0", Me.Font).Height)
        Dim Frame As New Rectangle(Area.Left + y_Length + 12, Area.Top + 10, 0, 0)
        If Title <> "" Then
            G.DrawString(Title, Me.Font, Brushes.Black, Area.Left + (Area.Width - G.MeasureString(Title, Me.Font).Width) / 2, Area.Top + 4)
            Frame.Y += TextHeight
        End If
        Frame.Width = Area.Right - 20 - Frame.Left
        Frame.Height = Area.Bottom - TextHeight - 12 - Frame.Top
        Dim x0 As Double = x_Value(0), x1 As Double = x_Value(x_Value.Length - 1)
        Dim y0 As Double = y_Value(0), y1 As Double = y_Value(y_Value.Length - 1)
        '网格与刻度
        For j As Integer = 0 To x_Value.Length - 1
            Dim px As Single = CSng(Frame.Left + (x_Value(j) - x0) / (x1 - x0) * Frame.Width)
            G.DrawLine(Drawing.Pens.LightGray, px, Frame.Top, px, Frame.Bottom)
            G.DrawString(xk(j), Me.Font, Brushes.Black, px - G.MeasureString(xk(j), Me.Font).Width / 2, Frame.Bottom + 4)
        Next
        For j As Integer = 0 To y_Value.Length - 1
            Dim py As Single = CSng(Frame.Bottom - (y_Value(j) - y0) / (y1 - y0) * Frame.Height)
            G.DrawLine(Drawing.Pens.LightGray, Frame.Left, py, Frame.Right, py)
            G.DrawString(yk(j), Me.Font, Brushes.Black, Frame.Left - 4 - G.MeasureString(yk(j), Me.Font).Width, py - TextHeight / 2)
        Next
        G.DrawRectangle(Drawing.Pens.Black, Frame)
        '曲线
        For Each i As Integer In Pairs
            Dim Points(x(i).K1.Length - 1) As PointF
            Dim n As Integer = 0
            For Each v As Double In x(i).K1
                Points(n).X = CSng(Frame.Left + (v - x0) / (x1 - x0) * Frame.Width)
                n += 1
            Next
            n = 0
            For Each v As Double In y(i).K1
                Points(n).Y = CSng(Frame.Bottom - (v - y0) / (y1 - y0) * Frame.Height)
                n += 1
            Next
            If Points.Length = 1 Then
                G.FillEllipse(Pens(i).Brush, Points(0).X - 3, Points(0).Y - 3, 6, 6)
            Else
                G.DrawLines(Pens(i), Points)
            End If
        Next
        Return Frame
    End Function

    ''' <summary>The tick step FormPlot_Load takes for a range.</summary>
    Private Function AxisStep(ByVal Max As Double, ByVal Min As Double) As Double
        Dim jj As Double = (Max - Min) / 4
        If jj < 1000000 Then
            Dim n As Integer = CInt(jj)
            If n <> 0 AndAlso n * 15 > Max - Min Then jj = n
        End If
        Return jj
    End Function

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub FormFPlot_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FormNumber.CloseForm(Me, 384, -1)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        ' 132 is WM_NCHITTEST. Turning HTCLIENT (1) into HTCAPTION (2) lets the borderless window
        ' be dragged from anywhere in its client area.
        If m.Msg = 132 And m.Result = CType(1, System.IntPtr) Then m.Result = CType(2, System.IntPtr)
    End Sub
End Class
