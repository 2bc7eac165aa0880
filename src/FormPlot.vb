' Shows one or more data series as a Cartesian or polar chart in a window, and lets the user
' restyle and explore it through a context menu. Callers fill the parallel per-curve arrays
' (Matrix_x, Matrix_y, names, pens, marker settings) and optionally the range fields before
' showing the form. Load works out the data range and the tick arrays through SetCoordinateObj,
' adds one menu entry per curve, and draws. Plot redraws the whole picture from the fields into a
' fresh bitmap on every call, so each handler only edits a field and calls Plot again. Menu
' handlers find their curve by the text of its top-level menu item through GetIndex. Plot also
' leaves PointMin and PointMax behind, so the mouse readout and the area zoom can map pixels back
' to data values.
Imports System.Drawing.Imaging

Public Class FormPlot
    ''' <summary>
    ''' When False, Load ends by toggling polar mode instead of calling Plot directly; 确定 sets it
    ''' True on the zoom windows it opens.
    ''' </summary>
    Public IsPlotLine As Boolean '是否是曲线绘制
    Dim IsClose As Boolean = False '为True时禁止MousemoveEvent事件中任何操作,关闭窗体时设为True
    ''' <summary>
    ''' Data range across every curve. Load rescans the matrices for it unless Max_X already differs
    ''' from Min_x and is nonzero, which is how a zoom window opened by 确定 keeps the range it was
    ''' given.
    ''' </summary>
    Public Max_Y As Double
    Public Max_X As Double
    Public Min_y As Double
    Public Min_x As Double
    ''' <summary>
    ''' Parallel per-curve arrays. Entry i of Matrix_x and of Matrix_y must have the same rows and
    ''' columns, because Load and Plot read both with one row and column index. Every other
    ''' per-curve array below is indexed by the same curve number.
    ''' </summary>
    Public Matrix_x(0) As Matrix
    Public Matrix_y(0) As Matrix
    Public PlotName(0) As String
    Public BackColorIn_Plot As Color '内景色
    Public BackColorOut_Plot As Color '外景色
    ''' <summary>
    ''' Fills markers when FillColor is set; PointColor_Click replaces it together with pensFill so
    ''' that hollow and filled markers share a colour.
    ''' </summary>
    Public PointBrush(0) As Brush '空心和实心点的画笔集合
    ''' <summary>
    ''' Marker codes set by LinePoint_Click: 0 none, 1 circle, 2 square, 3 diamond, 4 to 7 triangles
    ''' pointing up, down, right and left, 8 plus, 9 cross, 10 circle on every data point with no
    ''' thinning.
    ''' </summary>
    Public PointType(0) As Short '点的样式集合
    Public pens(0) As Pen 'pen集合
    Public pensFill(0) As Pen '空心点的画笔集合
    Public IsImplicitFunction As Boolean = False '是否是隐函数
    Public x_aisName As String 'x轴名称
    Public y_aiName As String 'y轴名称
    Public TitleName As String '标题名称
    Public xk(10) As String 'x轴的值
    Public yk(10) As String 'y轴的值
    Dim y_Length As Integer 'y坐标值的最大长度
    Dim CurveNameLength As Integer '曲线名称的最大长度
    ''' <summary>
    ''' x_Value holds the numeric tick positions and xk the label text for each. SetCoordinateObj
    ''' always resizes both to the same length, and Plot takes the axis span from the first and last
    ''' x_Value while counting ticks with xk.Length, so the two must stay equal in length.
    ''' </summary>
    Public x_Value(10) As Double 'x轴的值,有可能生成后,自己改过,所以保存
    Public y_Value(10) As Double 'y轴的值,有可能生成后,自己改过,所以保存
    ''' <summary>
    ''' When True, Plot joins the points with straight segments (DrawLines); when False, with a
    ''' smooth spline through them (DrawCurve). LineType_Click toggles it, and new curves start
    ''' False.
    ''' </summary>
    Public IsCourv(0) As Boolean '是否以曲线的形式绘制,否则为折线
    Public ShowLine(0) As Boolean '是否显示线条
    Public FillColor(0) As Boolean '点是否填充
    Public IsGrids As Boolean '是否显示网格
    Public ShowMouse As Boolean '为True时,开启鼠标选点
    Public PolorCoor As Boolean '是否是极坐标
    ''' <summary>
    ''' Set by Plot. In Cartesian mode PointMin is the pixel of the plot area's lower-left corner
    ''' (first x and y tick), and PointMax holds the area's width and height in pixels. The mouse
    ''' readout and 确定 use them to turn pixels back into data values.
    ''' </summary>
    Dim PointMin(1) As Integer '记录最小X,y值坐标在图片上的象素
    Dim PointMax(1) As Integer '记录最大X,y值坐标在图片上的象素
    Dim Mouse_Position As Point '鼠标在点开菜单时的坐标
    Dim X_axis_Font As Font 'X轴的字体
    Dim Y_axis_Font As Font 'Y轴的字体
    Dim TitleFont As Font '标题的字体
    ''' <summary>
    ''' Snapshot of the chart taken on entering area-selection mode. Rubber-band drawing works on
    ''' copies of it, and SetPlotImage never disposes it.
    ''' </summary>
    Dim BitImage As Bitmap '选择区域用
    ''' <summary>
    ''' Corners of the selection rectangle in picture-box pixels; an X of -1 means that corner has
    ''' not been clicked yet.
    ''' </summary>
    Dim Point1, Point2 As Point '选择区域端点
    ''' <summary>
    ''' When True, the axis is drawn through the first tick of the other axis. SetPosition clears
    ''' the flag, and the matching *_Position field then gives the crossing point in data units.
    ''' </summary>
    Public Axis_X_PositionIsDefault As Boolean 'x轴位置时否是默认的
    Public Axis_Y_PositionIsDefault As Boolean 'y轴位置是否是默认的
    Public Axis_X_Position As Double 'x轴位置默认为0
    Public Axis_Y_Position As Double 'y轴位置默认为0

    Dim OldCursor As Cursor
    ''' <summary>
    ''' Screen cursor position at the start of an edge drag, advanced as the form is resized.
    ''' OldPoint keeps the starting value so MouseUp can tell whether anything moved.
    ''' </summary>
    Dim CursorPoint, OldPoint As Point
    ''' <summary>
    ''' Form size captured at a left-button press, or X = 0 for other buttons; MouseUp redraws if
    ''' the size has changed since.
    ''' </summary>
    Dim PMove As Point
    Private Sub FormPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Both flags always start True, overriding anything the caller set, so the axes first
        ' cross at the lower-left ticks.
        Axis_X_PositionIsDefault = True
        Axis_Y_PositionIsDefault = True
        If IsImplicitFunction Then
            极坐标ToolStripMenuItem.Visible = False
            数据ToolStripMenuItem.Visible = False
        End If
        FormNumber.SetApplicationBackColorCall(Me, FormNumber.BackColor)

        ' The y and title fonts default to the same Font object as the x axis. SetFont replaces a
        ' field with a new object, so changing one of them later leaves the others as they are.
        If X_axis_Font Is Nothing Then X_axis_Font = New Font(Me.Font.FontFamily, 12)
        If Y_axis_Font Is Nothing Then Y_axis_Font = X_axis_Font
        If TitleFont Is Nothing Then TitleFont = X_axis_Font
        ' A caller-supplied range is recognised by Max_X differing from Min_x and not being zero.
        ' In that case the matrix scan is skipped and the given range is used as it stands.
        If Not Max_X = Min_x And Not Max_X = 0 Then GoTo P '已设置坐标范围时,不再从Matrix中获取最大最小值

        Dim i As Int32 = Matrix_x.Length
        Dim n As Int32
        Dim j, k As Int32
        ' Max and min are seeded from the first element of the first curve, so the ElseIf below is
        ' enough: after seeding, a value can only beat one of the two bounds.
        Max_X = Matrix_x(0).K1(0, 0)
        Max_Y = Matrix_y(0).K1(0, 0)
        Min_x = Max_X
        Min_y = Max_Y
        While i > 0
            i -= 1
            '得到Matrix的行和列
            n = Matrix_x(i).m
            ' m is the row count and K1.Length the element count, so this gives the last column
            ' index: a 3-row matrix of 12 elements has 4 columns, and k becomes 3. The y matrix of
            ' the same curve is read with the same indices.
            k = Matrix_x(i).K1.Length \ n - 1
            n -= 1
            For j = 0 To n
                For Cols As Integer = 0 To k

                    If Matrix_x(i).K1(j, Cols) > Max_X Then
                        Max_X = Matrix_x(i).K1(j, Cols)
                    ElseIf Matrix_x(i).K1(j, Cols) < Min_x Then
                        Min_x = Matrix_x(i).K1(j, Cols)
                    End If

                    If Matrix_y(i).K1(j, Cols) > Max_Y Then
                        Max_Y = Matrix_y(i).K1(j, Cols)
                    ElseIf Matrix_y(i).K1(j, Cols) < Min_y Then
                        Min_y = Matrix_y(i).K1(j, Cols)
                    End If
                Next
            Next
        End While
P:
        '换行Plotname
        i = Matrix_x.Length

        ' Callers may pass fewer names than curves. The array is grown so every curve gets a
        ' legend entry and a menu item.
        If PlotName.Length < Matrix_x.Length Then
            ReDim PlotName(Matrix_x.Length - 1)
        End If

        Dim G As Graphics = PictureBox_Plot.CreateGraphics
        While i > 0 '计算最长的曲线名长度
            i -= 1
            ' Unnamed curves are numbered from the end: with three curves, index 0 becomes 曲线3 and
            ' index 2 becomes 曲线1. The widest name, measured in the form font, sets how much room
            ' Plot reserves for the legend on the right.
            If PlotName(i) = "" Then PlotName(i) = "曲线" & (Matrix_x.Length - i).ToString
            Dim SF As SizeF = G.MeasureString(PlotName(i), Me.Font)
            j = CInt(SF.Width)
            If j > CurveNameLength Then CurveNameLength = j
        End While
        ' Color is a structure, so comparing it with Nothing tests for the default empty colour;
        ' unset backgrounds become white.
        If BackColorOut_Plot = Nothing Then BackColorOut_Plot = Color.White
        If BackColorIn_Plot = Nothing Then BackColorIn_Plot = Color.White

        ' Only the first pen is tested. If it is missing, every per-curve style array is resized
        ' to the curve count and filled with defaults in the loop below. If it is present, the
        ' caller must have supplied all of them at that length.
        If pens(0) Is Nothing Then
            i = Matrix_x.Length - 1
            ReDim pens(i)
            ReDim pensFill(i)
            ReDim IsCourv(i)
            ReDim PointBrush(i)
            ReDim PointType(i)
            ReDim ShowLine(i)
            ReDim FillColor(i)
        End If
        Dim Rans As New Random
        For i = 0 To pens.Length - 1
            If pens(i) Is Nothing Then
                ' Each colour component comes from Next(0, 255), so it lies between 0 and 254. New
                ' curves get a 2-pixel pen, a black marker brush and outline, and a visible line.
                ' PointType stays 0, so they have no markers, and IsCourv stays False, which Plot
                ' draws as a spline.
                n = Rans.Next(0, 255)
                j = Rans.Next(0, 255)
                k = Rans.Next(0, 255)
                pens(i) = New Pen(Color.FromArgb(n, j, k))
                pens(i).Width = 2
                pensFill(i) = Drawing.Pens.Black
                PointBrush(i) = Brushes.Black
                ShowLine(i) = True
            End If
            ' Each curve's item is appended after the designer's fixed items, so its position
            ' minus 8 is the curve index. GetIndex finds it again by matching this text, and the
            ' nested handlers climb OwnerItem links to reach it.
            Dim s1 As New ToolStripMenuItem()
            s1.Text = PlotName(i)
            ContextMenuStrip1.Items.Insert(ContextMenuStrip1.Items.Count, s1)

            Dim s2 As ToolStripMenuItem = CType(s1.DropDownItems.Add("颜色"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf Color_Click
            s2 = CType(s1.DropDownItems.Add("名称"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf Name_Click
            s2 = CType(s1.DropDownItems.Add("线宽"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LineWidth_Click
            s2 = CType(s1.DropDownItems.Add("折线"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LineType_Click
            Dim s4 As ToolStripMenuItem = CType(s1.DropDownItems.Add("据点"), System.Windows.Forms.ToolStripMenuItem)
            s2 = CType(s4.DropDownItems.Add("颜色"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf PointColor_Click
            s2 = CType(s4.DropDownItems.Add("填充"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf PointFill_Click
            s2 = CType(s4.DropDownItems.Add("无"), System.Windows.Forms.ToolStripMenuItem)
            ' Within each radio-like group, the disabled item marks the current choice. 无 starts
            ' disabled because new curves have no markers, and 实线 below starts disabled because
            ' new pens are solid.
            s2.Enabled = False
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("圆"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("加号"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("乘号"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("方形"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("菱形"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("三角形(上)"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("三角形(下)"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("三角形(右)"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("三角形(左)"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LinePoint_Click
            s2 = CType(s4.DropDownItems.Add("原始数据"), System.Windows.Forms.ToolStripMenuItem)
            s2.ToolTipText = "本功能将把真实数据所在值用圆点表示出来.当数据很密的时候,注意和【圆】的区别."
            AddHandler s2.Click, AddressOf LinePoint_Click

            Dim s5 As ToolStripMenuItem = CType(s1.DropDownItems.Add("线形"), System.Windows.Forms.ToolStripMenuItem)
            s2 = CType(s5.DropDownItems.Add("无"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LineShap_Click
            s2 = CType(s5.DropDownItems.Add("点"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LineShap_Click
            s2 = CType(s5.DropDownItems.Add("实线"), System.Windows.Forms.ToolStripMenuItem)
            s2.Enabled = False
            AddHandler s2.Click, AddressOf LineShap_Click
            s2 = CType(s5.DropDownItems.Add("线段"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LineShap_Click
            s2 = CType(s5.DropDownItems.Add("线段点"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LineShap_Click
            s2 = CType(s5.DropDownItems.Add("自定义"), System.Windows.Forms.ToolStripMenuItem)
            AddHandler s2.Click, AddressOf LineShap_Click
        Next

        If x_aisName = "" Then x_aisName = "x"
        If y_aiName = "" Then y_aiName = "y"

        'x坐标轴
        Dim jj As Double = (Max_X - Min_x) / 4
        If jj < 1000000 Then
            n = CInt(jj)
            If n <> 0 Then
                If (n * 15) > Max_X - Min_x Then jj = n
            End If
        End If
        ' The result is not checked here; if SetCoordinateObj rejects the step, x_Value and xk
        ' keep their previous contents.
        SetCoordinateObj(Max_X, Min_x, x_Value, xk, jj) 'x轴的值

        jj = (Max_Y - Min_y) / 4
        If jj < 1000000 Then
            n = CInt(jj)
            If n <> 0 Then
                If (n * 15) > Max_Y - Min_y Then jj = n
            End If
        End If
        If IsPlotLine Then
            SetCoordinateObj(Max_Y, Min_y, y_Value, yk, jj) 'y轴的值
        Else
            SetCoordinateObj(Max_Y, Min_y, y_Value, yk, jj) 'y轴的值
        End If

        '判断y轴上所占的最大宽度
        y_Length = 0
        ' y_Length, the widest y label in pixels, feeds Plot's left margin; the handlers that
        ' change the y ticks remeasure it the same way.
        For Each item As String In yk
            Dim sf As SizeF = G.MeasureString(item, Me.Font)
            j = CInt(sf.Width)
            If j > y_Length Then y_Length = j
        Next
        G.Dispose()
        ShowMouse = False
        Label_showpoint.Hide()
        If PolorCoor Then ToolStripMenuItem3.Visible = False '极坐标不可编辑横轴
        IsGrids = True '开启网格
        ' When IsPlotLine is False, the polar toggle both flips PolorCoor and draws. The caller's
        ' PolorCoor is therefore inverted: False here yields a polar chart.
        If IsPlotLine Then
            Plot()
        Else
            极坐标ToolStripMenuItem_Click(Nothing, Nothing)
        End If

        Me.TopMost = FormNumber.TopMost
        Me.BackColor = FormNumber.BackColor
        Me.Opacity = FormNumber.Opacity
        Me.TopLevel = True

    End Sub

    ''' <summary>
    ''' Sets the marker shape for one curve from the clicked item's text. The item sits in the 据点
    ''' submenu, so two OwnerItem steps reach the curve's top-level item that GetIndex matches.
    ''' Every sibling is re-enabled and the clicked one disabled to mark the current shape; the
    ''' siblings include the colour and fill items, which stay enabled. Any text not listed, which
    ''' here means 无, maps to 0 and turns markers off.
    ''' </summary>
    Private Sub LinePoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) '点击点事件
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem.OwnerItem, ToolStripMenuItem)
        Dim n As Integer = GetIndex(s)
        For Each item As ToolStripMenuItem In sender.OwnerItem.DropDownItems
            item.Enabled = True
        Next
        If sender.text = "圆" Then
            PointType(n) = 1
        ElseIf sender.text = "方形" Then
            PointType(n) = 2
        ElseIf sender.text = "菱形" Then
            PointType(n) = 3
        ElseIf sender.text = "三角形(上)" Then
            PointType(n) = 4
        ElseIf sender.text = "三角形(下)" Then
            PointType(n) = 5
        ElseIf sender.text = "三角形(右)" Then
            PointType(n) = 6
        ElseIf sender.text = "三角形(左)" Then
            PointType(n) = 7
        ElseIf sender.text = "加号" Then
            PointType(n) = 8
        ElseIf sender.text = "乘号" Then
            PointType(n) = 9
        ElseIf sender.text = "原始数据" Then
            PointType(n) = 10
        Else
            PointType(n) = 0 '不画
        End If
        sender.Enabled = False 'ToolStripDropDown中的MenuItem
        Plot() '重新绘出图像
    End Sub

    ''' <summary>
    ''' Builds evenly spaced tick values covering Min to Max into Value and their labels into xyk,
    ''' replacing both arrays through ByRef. It returns False and leaves them untouched when more
    ''' than 30 steps would be needed. The sign of the step is ignored. With a nonzero StartValue,
    ''' the ticks start there and run upward until one reaches or passes Max. With StartValue 0 the
    ''' start is chosen automatically, so a requested start of exactly 0 takes the automatic path.
    ''' </summary>
    Public Function SetCoordinateObj(ByVal Max As Double, ByVal Min As Double, ByRef Value() As Double, ByRef xyk() As String, ByVal StepValue As Double, Optional ByVal StartValue As Double = 0) As Boolean
        '将Max与Min转化为由StepVal等分得到的值
        '如StartVal<>0 则StartVal为间隔第一个值,终值以不超过Max为准(大于时为准)
        StepValue = Math.Abs(StepValue)
        Dim t, n As Integer
        Dim i As Integer = 0
        Dim MidValue As Double
        ' A zero step with Max different from Min fails the 30-step test below. Only a constant
        ' range accepts a zero step, and it gets a single tick.
        If StartValue = 0 Then
            If Max = Min Then
                'Max=Min时
                ReDim Value(0)
                i = 0
                Value(0) = Max
            Else
                '最大值与最小值相差大于步长30倍时,不等分
                If Max - Min > StepValue * 30 Then Return False
                ' When the range comes within one step of zero, the ticks are anchored at zero, so
                ' 0 is always a tick. Example: Min -3, Max 5, step 2. Counting up from 0 reaches 6
                ' after 3 steps, and counting down reaches -4 after 2. Value gets six entries, -4,
                ' -2, 0, 2, 4, 6, with the negatives written first from index t-1 down to 0.
                If Max + StepValue >= 0 AndAlso Min - StepValue <= 0 Then '有0值
                    StartValue = 0
                    'x轴上的值总数
                    While StartValue < Max
                        StartValue += StepValue
                        i += 1
                    End While

                    StartValue = 0
                    t = 0
                    While StartValue > Min
                        StartValue -= StepValue
                        t += 1
                        i += 1
                    End While
                    ' i counts the steps on both sides, so the array has i+1 slots and index t
                    ' holds 0.
                    ReDim Value(i)

                    n = t
                    StartValue = 0
                    While StartValue > Min
                        n -= 1
                        StartValue -= StepValue
                        Value(n) = StartValue
                    End While
                    StartValue = 0
                    For n = t To i
                        Value(n) = StartValue
                        StartValue += StepValue
                    Next
                Else
                    ' Away from zero, the ticks are anchored on the midpoint rounded to a whole
                    ' number. Example: Min 10, Max 20, step 2. The midpoint 15 is stepped down
                    ' three times to 9 and up three times to 21, giving 9, 11, 13, 15, 17, 19, 21.
                    MidValue = CLng((Max + Min) / 2)
                    If Min - StepValue <= MidValue Then '均值大于等于最小值前一个
                        StartValue = MidValue
                        While StartValue > Min
                            StartValue -= StepValue
                            i += 1
                            t += 1
                        End While
                        StartValue = MidValue
                        While StartValue < Max
                            StartValue += StepValue
                            i += 1
                        End While

                        ReDim Value(i)

                        n = t
                        StartValue = MidValue
                        While n > 0
                            n -= 1
                            StartValue -= StepValue
                            Value(n) = StartValue
                        End While
                        StartValue = MidValue
                        For n = t To i
                            Value(n) = StartValue
                            StartValue += StepValue
                        Next
                    Else
                        '没经过0
                        StartValue = Min - StepValue / 2
                        'x轴上的值总数
                        While StartValue < Max
                            StartValue += StepValue
                            i += 1
                        End While
                        ' This branch runs when the rounded midpoint lies more than a step below
                        ' Min, as with small fractional data. Example: Min 0.3, Max 0.4, step
                        ' 0.025 round the midpoint to 0, so the ticks start half a step below Min
                        ' at 0.2875 and run to 0.4125, the first value not below Max.
                        ReDim Value(i)

                        StartValue = Min - StepValue / 2
                        For n = 0 To i
                            Value(n) = StartValue
                            StartValue += StepValue
                        Next
                    End If
                End If
            End If
        Else
            ' A start above Min is rejected, so the first tick never lies inside the data.
            ' Example: StartValue 5, Max 12, step 3 gives 5, 8, 11, 14.
            If Min < StartValue Then Return False
            '最大值与最小值相差大于步长30倍时,不等分
            If Max - StartValue > StepValue * 30 Then Return False
            Dim FirstValue As Double = StartValue
            'x轴上的值总数
            While StartValue < Max
                StartValue += StepValue
                i += 1
            End While
            ReDim Value(i)
            StartValue = FirstValue
            For n = 0 To i
                Value(n) = StartValue
                StartValue += StepValue
            Next
        End If
        'x轴旁的值
        ReDim xyk(i)
        While i >= 0
            xyk(i) = FormNumber.GetPlotXY(Value(i))
            i -= 1
        End While
        Return True
    End Function

    ''' <summary>
    ''' Toggles filled markers for a curve. The menu text flips to name the state a further click
    ''' would switch to, and the chart is redrawn only when the curve shows markers.
    ''' </summary>
    Private Sub PointFill_Click(ByVal sender As Object, ByVal e As System.EventArgs) '点填充
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem.OwnerItem, ToolStripMenuItem)
        Dim n As Integer = GetIndex(s)
        FillColor(n) = Not FillColor(n)
        If FillColor(n) Then
            sender.Text = "中空"
        Else
            sender.Text = "填充"
        End If
        If PointType(n) <> 0 Then Plot()
    End Sub

    ''' <summary>
    ''' Replaces both the fill brush and the outline pen with the chosen colour, so filled and
    ''' hollow markers match; the line pen is left alone.
    ''' </summary>
    Private Sub PointColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) '点颜色
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem.OwnerItem, ToolStripMenuItem)
        Dim n As Integer = GetIndex(s)
        Dim cd As New ColorDialog
        If cd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PointBrush(n) = New SolidBrush(cd.Color)
            pensFill(n) = New Pen(PointBrush(n))
            If PointType(n) <> 0 Then Plot()
        End If
    End Sub
    ''' <summary>
    ''' Sets a curve's dash style from the 线形 submenu. 无 only hides the line and keeps the pen's
    ''' dash style, so picking a style later shows the line again with that style. TopMost is
    ''' lowered while dialogs are open and restored on every exit path, so the prompts are not
    ''' hidden behind the chart.
    ''' </summary>
    Private Sub LineShap_Click(ByVal sender As Object, ByVal e As System.EventArgs) '线性
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem.OwnerItem, ToolStripMenuItem) '目地是为了获得行号
        Dim m As Boolean = TopMost
        TopMost = False
        Dim n As Integer = GetIndex(s)

        If sender.text = "无" Then
            ShowLine(n) = False
        Else
            Dim t As String
            If sender.text = "实线" Then
                pens(n).DashStyle = Drawing2D.DashStyle.Solid
            ElseIf sender.text = "自定义" Then
                ' The input must be an even number of comma-separated integers from 1 to 30;
                ' spaces are removed first. An odd count, a value out of range or a non-number
                ' shows a message and leaves the pen unchanged. An empty entry or a cancelled box
                ' exits silently.
                t = InputBox("请在文本框里输入2n个正整数[1-30],相邻数据以逗号分隔,其中奇数项代表短划线长度（像素），偶数项代表空白区域长度(像素)", "自定义线形")
                Try
                    t = t.Replace(" ", "")
                    If t <> "" Then
                        Dim s1() As String = t.Split(","c)
                        If s1.Length Mod 2 <> 0 Then
                            MessageBox.Show("数据个数不是偶数个")
                            TopMost = m
                            Exit Sub
                        End If
                        Dim i As Integer = s1.Length - 1
                        Dim DashPattern(i) As Single
                        While i >= 0
                            DashPattern(i) = CInt(s1(i))
                            If DashPattern(i) < 1 Or DashPattern(i) > 30 Then
                                MessageBox.Show("数据范围有误")
                                TopMost = m
                                Exit Sub
                            End If
                            i -= 1
                        End While
                        pens(n).DashStyle = Drawing2D.DashStyle.Custom
                        pens(n).DashPattern = DashPattern
                    Else
                        TopMost = m
                        Exit Sub
                    End If
                Catch ex As Exception
                    MessageBox.Show("数据有误")
                    TopMost = m
                    Exit Sub
                End Try
            Else
                ' The preset patterns alternate dash and gap lengths. GDI+ measures these in
                ' multiples of the pen width, so at the default width of 2 the {5, 5} pattern
                ' draws 10-pixel dashes and gaps.
                pens(n).DashStyle = Drawing2D.DashStyle.Custom
                If sender.text = "点" Then
                    pens(n).DashPattern = New Single() {1, 2}
                ElseIf sender.text = "线段" Then
                    pens(n).DashPattern = New Single() {5, 5}
                ElseIf sender.text = "线段点" Then
                    pens(n).DashPattern = New Single() {5, 5, 1, 5}
                End If

            End If
            ShowLine(n) = True
        End If

        ' The clicked style is disabled to mark it as current, except 自定义, which stays clickable
        ' so a new pattern can be entered.
        For Each item As ToolStripMenuItem In sender.OwnerItem.DropDownItems
            item.Enabled = True
        Next
        If sender.text <> "自定义" Then
            sender.Enabled = False
        End If
        Plot()
        TopMost = m
    End Sub

    ''' <summary>
    ''' Draws the whole chart into a new bitmap sized to the picture box, then hands it to
    ''' SetPlotImage. The order is: legend on the right, curves on an inner bitmap (or straight onto
    ''' the outer one for polar), then axes, ticks, grid, names and title. Nothing is cached between
    ''' calls; every setting is read from the fields, so any handler that changes a field calls this
    ''' to show the change. A picture box narrower or shorter than 100 pixels leaves the current
    ''' image in place.
    ''' </summary>
    Private Sub Plot()
        '进行画图,所有属性设置后调用
        If PictureBox_Plot.Width < 100 Or PictureBox_Plot.Height < 100 Then Exit Sub
        Dim width_In As Integer
        Dim width_Out, height_Out As Integer '外画布宽长
        Dim cc, aa, bb, i, t1, t2, t3 As Integer
        Dim LeftTopValue, RightBottomValue As Double 'X与Y轴上刻度间差
        Dim Point_Lefted As Integer 'Point所用的X基数
        Dim Point_topped As Integer 'Point所用的Y基数
        Dim FromBottom As Integer '距顶端的高度
        Dim p_aa(0) As Point '画曲线时用
        Dim p_aaa(3) As Point
        Dim p_aab(2) As Point
        Dim BitMap As New Bitmap(PictureBox_Plot.Width, PictureBox_Plot.Height) 'PictureBox_Plot画布
        Dim G As Graphics = Graphics.FromImage(BitMap)
        Dim Pn As Pen = Nothing
        ' This local shadows the selection-corner field of the same name. Here it records the last
        ' marker drawn and, in polar mode, the ends of the spokes.
        Dim Point1 As Point
        Dim Value_Y As Double
        Dim m, n As Int32
        Dim x_Location() As Integer 'x坐标数据点的像素集合
        Dim y_Location() As Integer 'y坐标数据点的像素集合

        Dim sFlags As New StringFormat
        G.Clear(Me.BackColorOut_Plot)


        G.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' Legend entries start 30 pixels from the top and are 18 apart. Each shows a 30-pixel line
        ' sample, the marker centred 15 pixels in, and the name 32 pixels in. The whole legend
        ' sits CurveNameLength plus 40 pixels from the right edge.
        n = PlotName.Length - 1
        'x轴画图基数,由菜单长度而定
        Point_Lefted = PictureBox_Plot.Width - CurveNameLength - 40
        '的起始纵坐标值
        Point_topped = 30
        '填充折线名
        For i = 0 To n
            If ShowLine(i) Then
                G.DrawLine(pens(i), Point_Lefted, Point_topped, Point_Lefted + 30, Point_topped)
            End If

            ' Legend markers reuse the plot marker sizes. Circles and squares are 5 plus the pen
            ' width across; the other shapes reach half of 8 plus the pen width from the centre.
            ' At width 2 a circle is 7 pixels and a triangle reaches 5 pixels from its centre.
            If PointType(i) = 1 Or PointType(i) = 10 Then '圆
                If FillColor(i) Then
                    '(x,y)平面上的一点
                    G.FillEllipse(PointBrush(i), Point_Lefted + 15 - CInt(5 + pens(i).Width) \ 2, Point_topped - CInt(5 + pens(i).Width) \ 2, 5 + pens(i).Width, 5 + pens(i).Width)
                Else
                    G.DrawEllipse(pensFill(i), Point_Lefted + 15 - CInt(5 + pens(i).Width) \ 2, Point_topped - CInt(5 + pens(i).Width) \ 2, 5 + pens(i).Width, 5 + pens(i).Width)
                End If
            ElseIf PointType(i) = 2 Then '方框
                If FillColor(i) Then
                    G.FillRectangle(PointBrush(i), Point_Lefted + 15 - CInt(5 + pens(i).Width) \ 2, Point_topped - CInt(5 + pens(i).Width) \ 2, 5 + pens(i).Width, 5 + pens(i).Width)
                Else
                    G.DrawRectangle(pensFill(i), Point_Lefted + 15 - CInt(5 + pens(i).Width) \ 2, Point_topped - CInt(5 + pens(i).Width) \ 2, 5 + pens(i).Width, 5 + pens(i).Width)
                End If
            ElseIf PointType(i) = 3 Then '菱形
                p_aaa(0).X = CInt(Point_Lefted + 15 - (CInt(8 + pens(i).Width) \ 2)) : p_aaa(0).Y = Point_topped
                p_aaa(1).X = Point_Lefted + 15 : p_aaa(1).Y = CInt(Point_topped + (CInt(8 + pens(i).Width) \ 2))
                p_aaa(2).X = p_aaa(1).X + p_aaa(1).X - p_aaa(0).X : p_aaa(2).Y = Point_topped
                p_aaa(3).X = p_aaa(1).X : p_aaa(3).Y = Point_topped + Point_topped - p_aaa(1).Y
                If FillColor(i) Then
                    G.FillPolygon(PointBrush(i), p_aaa)
                Else
                    G.DrawPolygon(pensFill(i), p_aaa)
                End If
            ElseIf PointType(i) = 4 Then '三角形(上)
                p_aab(0).X = CInt(Point_Lefted + 15 - (CInt(8 + pens(i).Width) \ 2)) : p_aab(0).Y = CInt(Point_topped + (CInt(8 + pens(i).Width) \ 2))
                p_aab(1).X = CInt(Point_Lefted + 15 + (CInt(8 + pens(i).Width) \ 2)) : p_aab(1).Y = p_aab(0).Y
                p_aab(2).X = Point_Lefted + 15 : p_aab(2).Y = CInt(Point_topped - (CInt(8 + pens(i).Width) \ 2))
                If FillColor(i) Then
                    G.FillPolygon(PointBrush(i), p_aab)
                Else
                    G.DrawPolygon(pensFill(i), p_aab)
                End If
            ElseIf PointType(i) = 5 Then '三角形(下)
                p_aab(0).X = CInt(Point_Lefted + 15 - (CInt(8 + pens(i).Width) \ 2)) : p_aab(0).Y = CInt(Point_topped - (CInt(8 + pens(i).Width) \ 2))
                p_aab(1).X = CInt(Point_Lefted + 15 + (CInt(8 + pens(i).Width) \ 2)) : p_aab(1).Y = p_aab(0).Y
                p_aab(2).X = Point_Lefted + 15 : p_aab(2).Y = CInt(Point_topped + (CInt(8 + pens(i).Width) \ 2))
                If FillColor(i) Then
                    G.FillPolygon(PointBrush(i), p_aab)
                Else
                    G.DrawPolygon(pensFill(i), p_aab)
                End If
            ElseIf PointType(i) = 6 Then '三角形(右)
                p_aab(0).X = CInt(Point_Lefted + 15 - (CInt(8 + pens(i).Width) \ 2)) : p_aab(0).Y = CInt(Point_topped - (CInt(8 + pens(i).Width) \ 2))
                p_aab(1).X = p_aab(0).X : p_aab(1).Y = CInt(Point_topped + (CInt(8 + pens(i).Width) \ 2))
                p_aab(2).X = CInt(Point_Lefted + 15 + (CInt(8 + pens(i).Width) \ 2)) : p_aab(2).Y = Point_topped
                If FillColor(i) Then
                    G.FillPolygon(PointBrush(i), p_aab)
                Else
                    G.DrawPolygon(pensFill(i), p_aab)
                End If
            ElseIf PointType(i) = 7 Then '三角形(左)
                p_aab(0).X = CInt(Point_Lefted + 15 - (CInt(8 + pens(i).Width) \ 2)) : p_aab(0).Y = Point_topped
                p_aab(1).X = CInt(Point_Lefted + 15 + (CInt(8 + pens(i).Width) \ 2)) : p_aab(1).Y = CInt(Point_topped + (CInt(8 + pens(i).Width) \ 2))
                p_aab(2).X = p_aab(1).X : p_aab(2).Y = CInt(Point_topped - (CInt(8 + pens(i).Width) \ 2))
                If FillColor(i) Then
                    G.FillPolygon(PointBrush(i), p_aab)
                Else
                    G.DrawPolygon(pensFill(i), p_aab)
                End If
            ElseIf PointType(i) = 8 Then '加号
                ' Plus and cross markers are stroked with a pen built from the marker brush at the
                ' line width. The previous such pen is disposed first because Pn is reused across
                ' curves.
                If Pn IsNot Nothing Then Pn.Dispose()
                Pn = New Pen(PointBrush(i), pens(i).Width)
                p_aab(0).X = CInt(Point_Lefted + 15 - (pens(i).Width + 2)) : p_aab(1).X = CInt(Point_Lefted + 15 + (pens(i).Width + 2))
                p_aab(0).Y = Point_topped : p_aab(1).Y = Point_topped
                G.DrawLine(Pn, p_aab(0), p_aab(1))
                p_aab(0).X = Point_Lefted + 15 : p_aab(1).X = Point_Lefted + 15
                p_aab(0).Y = CInt(Point_topped - (pens(i).Width + 2)) : p_aab(1).Y = CInt(Point_topped + (pens(i).Width + 2))
                G.DrawLine(Pn, p_aab(0), p_aab(1))
            ElseIf PointType(i) = 9 Then '乘号
                If Pn IsNot Nothing Then Pn.Dispose()
                Pn = New Pen(PointBrush(i), pens(i).Width)
                p_aab(0).X = CInt(Point_Lefted + 15 - (pens(i).Width + 2)) : p_aab(1).X = CInt(Point_Lefted + 15 + (pens(i).Width + 2))
                p_aab(0).Y = CInt(Point_topped + (pens(i).Width + 2)) : p_aab(1).Y = CInt(Point_topped - (pens(i).Width + 2))
                G.DrawLine(Pn, p_aab(0), p_aab(1))
                p_aab(0).Y = p_aab(1).Y : p_aab(1).Y = CInt(Point_topped + (pens(i).Width + 2))
                G.DrawLine(Pn, p_aab(0), p_aab(1))
            End If
            G.DrawString(PlotName(i), Me.Font, Brushes.Black, Point_Lefted + 32, Point_topped - 6)
            Point_topped += 18
        Next i

        'y轴的宽度
        Dim sf1 As SizeF = G.MeasureString("y", Y_axis_Font)
        ' The left margin leaves room for the rotated y name (the height of a y in its font plus 5
        ' on each side), the widest y label, and 20 more. With a 20-pixel font height and 40-pixel
        ' labels this is 90.
        width_In = CInt(5 + sf1.Height + 5 + y_Length + 20)

        'x坐标名(aisName)所占的高度
        sf1 = G.MeasureString("x", X_axis_Font)
        ' height_Out is the baseline of the plot area: the box height less the x-name height and
        ' 45 pixels. FromBottom, the inner plot height, drops a further 20 pixels and the title
        ' height. width_Out leaves out the left margin, the legend width and 50 pixels.
        height_Out = CInt(PictureBox_Plot.Height - sf1.Height - 5 - 40)
        sf1 = G.MeasureString("x", TitleFont)
        FromBottom = CInt(height_Out - 20 - sf1.Height) '字体Title
        '真实画布的宽
        width_Out = PictureBox_Plot.Width - 50 - CurveNameLength - width_In
        '画曲线的画布
        Dim BitIn As New Bitmap(width_Out, FromBottom)
        Dim GIn As Graphics = Graphics.FromImage(BitIn)
        GIn.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        '画曲线内的画布
        GIn.Clear(BackColorIn_Plot)
        '一个坐标值所占距离(不为象素)(包含象素一半)
        LeftTopValue = x_Value(xk.Length - 1) - x_Value(0)
        RightBottomValue = y_Value(yk.Length - 1) - y_Value(0)
        t1 = Matrix_x.Length
        ' Polar mode gains 100 pixels of width and uses half the smaller of width and height as
        ' the radius. The centre sits one radius right of the left margin and one radius above the
        ' baseline. Radial pixels per y unit come from the radius over the y tick span; x values
        ' serve only as angles in radians.
        If PolorCoor Then '画极坐标
            width_Out += 100
            If width_Out < FromBottom Then '调整比例长宽
                FromBottom = CInt(width_Out / 2) '半径
                RightBottomValue = FromBottom / RightBottomValue
            Else
                FromBottom = CInt(FromBottom / 2) '半径
                RightBottomValue = FromBottom / RightBottomValue
            End If
            width_In = width_In + FromBottom
            height_Out = height_Out - FromBottom
        Else
            '(width_out/lefttopvalue)象素1个点,或1个点有多少象素
            LeftTopValue = width_Out / LeftTopValue
            '1个点占多少象素
            RightBottomValue = FromBottom / RightBottomValue
        End If

        '逐个画线
        While t1 > 0
            t1 -= 1
            '得到Matrix的行和列
            m = Matrix_x(t1).m
            n = Matrix_x(t1).K1.Length \ m - 1
            m -= 1
            t2 = Matrix_x(t1).K1.Length - 1

            '重新分配集合
            ReDim p_aa(t2)
            t2 = 0
            If PolorCoor Then
                For i = 0 To m
                    For aa = 0 To n
                        '这里是y主变量:x值表示为与直径(y)的比例.0和Pi为上下边缘,又规定:x坐标起0点在右方,逆时针方向
                        '顾当x值由0变为2*Pi是应该是逆时针旋转一次,实际上在纵坐标系中,0正好在上方,sin(x),cos(y)
                        '这时不能以Sin(x),Cos(y)得到p_aa(t2),实际上这种取法的结果是p_aa(t2)的x,y对调了,现在是逆时针方向倒有
                        '所以,x轴方向正好与标准的反方向,即此时Sin=Cos,这点正好可以利用.只要是做了一个横轴顺时针镜像即可,之后x方向反
                        '朝右正中为0,0时,X,Y正好反向,所以centerY+y,centerX-x
                        Value_Y = (Matrix_y(t1).K1(i, aa) - y_Value(0)) * RightBottomValue 'Y轴值的象素
                        ' Each point's y value, measured from the first y tick, becomes its
                        ' distance from the centre, and its x value becomes its angle. Screen y
                        ' grows downward, so angle 0 lands directly below the centre and π/2
                        ' directly to its right; angles advance counterclockwise on screen.
                        LeftTopValue = Matrix_x(t1).K1(i, aa) '多少弧度
                        p_aa(t2).X = CInt(width_In + Value_Y * Math.Sin(LeftTopValue))
                        p_aa(t2).Y = CInt(height_Out + Value_Y * Math.Cos(LeftTopValue))

                        t2 += 1
                    Next aa
                Next i
                ' Polar points are already in outer-bitmap coordinates, so drawing switches to G.
                ' The inner graphics is disposed the first time, and later curves find GIn already
                ' equal to G.
                If GIn IsNot G Then GIn.Dispose()
                GIn = G
            Else
                For i = 0 To m
                    For aa = 0 To n
                        '与坐标轴颠倒
                        p_aa(t2).X = CInt((Matrix_x(t1).K1(i, aa) - x_Value(0)) * LeftTopValue)
                        p_aa(t2).Y = CInt(FromBottom - (Matrix_y(t1).K1(i, aa) - y_Value(0)) * RightBottomValue)

                        t2 += 1
                    Next aa
                Next i
            End If


            If ShowLine(t1) Then
                ' Implicit-function data is read as separate segments: points 0-1, 2-3 and so on
                ' are joined in pairs, and an odd last point is left unjoined. Otherwise IsCourv
                ' chooses straight segments or a spline through all the points in order.
                If IsImplicitFunction Then
                    'p_aa 一一相连
                    m = p_aa.Length - 2
                    i = 0
                    While i <= m
                        GIn.DrawLine(pens(t1), p_aa(i), p_aa(i + 1))
                        i += 2
                    End While
                ElseIf IsCourv(t1) Then
                    GIn.DrawLines(pens(t1), p_aa)
                Else
                    GIn.DrawCurve(pens(t1), p_aa)
                End If

            End If

            If PointType(t1) <> 0 Then
                '出一个空注重
                Point1.X = -128 : Point1.Y = 0

                ' Markers are thinned. Walking from the last point to the first, a marker is drawn
                ' only if its city-block distance from the last drawn one exceeds the pen width
                ' plus 16. At width 2 the limit is 18, so a point 10 pixels right of and 5 below
                ' the previous marker is skipped. Starting from (-128, 0) lets the first point be
                ' drawn in most cases. t2 starts at the point count left by the loop above.
                cc = CInt(pens(t1).Width + 16)
                '有重复,单画
                If PointType(t1) = 1 Then
                    m = CInt(5 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                GIn.FillEllipse(PointBrush(t1), p_aa(t2).X - n, p_aa(t2).Y - n, m, m)
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                            End If
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                GIn.DrawEllipse(pensFill(t1), p_aa(t2).X - n, p_aa(t2).Y - n, m, m)
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                            End If
                        End While
                    End If

                ElseIf PointType(t1) = 2 Then
                    m = CInt(5 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                GIn.FillRectangle(PointBrush(t1), p_aa(t2).X - n, p_aa(t2).Y - n, m, m)
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                            End If
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                GIn.DrawRectangle(pensFill(t1), p_aa(t2).X - n, p_aa(t2).Y - n, m, m)
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                            End If
                        End While
                    End If

                ElseIf PointType(t1) = 3 Then
                    m = CInt(8 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                ' The diamond's four corners lie n pixels left of, below, right of
                                ' and above the point, in that order.
                                p_aaa(0).X = p_aa(t2).X - n : p_aaa(0).Y = p_aa(t2).Y
                                p_aaa(1).X = p_aa(t2).X : p_aaa(1).Y = p_aaa(0).Y + n
                                p_aaa(2).X = p_aa(t2).X + n : p_aaa(2).Y = p_aaa(0).Y
                                p_aaa(3).X = p_aaa(1).X : p_aaa(3).Y = p_aaa(2).Y - n
                                GIn.FillPolygon(PointBrush(t1), p_aaa)
                            End If
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aaa(0).X = p_aa(t2).X - n : p_aaa(0).Y = p_aa(t2).Y
                                p_aaa(1).X = p_aa(t2).X : p_aaa(1).Y = p_aaa(0).Y + n
                                p_aaa(2).X = p_aa(t2).X + n : p_aaa(2).Y = p_aaa(0).Y
                                p_aaa(3).X = p_aaa(1).X : p_aaa(3).Y = p_aaa(2).Y - n
                                GIn.DrawPolygon(pensFill(t1), p_aaa)
                            End If
                        End While
                    End If
                ElseIf PointType(t1) = 4 Then
                    ' Triangles reach n = (8 + width) \ 2 pixels each way from the point. Types 4
                    ' to 7 differ only in where the apex points: up, down, right or left.
                    m = CInt(8 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y + n
                                p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aab(0).Y
                                p_aab(2).X = p_aa(t2).X : p_aab(2).Y = p_aa(t2).Y - n
                                GIn.FillPolygon(PointBrush(t1), p_aab)
                            End If
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y + n
                                p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aab(0).Y
                                p_aab(2).X = p_aa(t2).X : p_aab(2).Y = p_aa(t2).Y - n
                                GIn.DrawPolygon(pensFill(t1), p_aab)
                            End If
                        End While
                    End If
                ElseIf PointType(t1) = 5 Then
                    m = CInt(8 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y - n
                                p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aab(0).Y
                                p_aab(2).X = p_aa(t2).X : p_aab(2).Y = p_aa(t2).Y + n
                                GIn.FillPolygon(PointBrush(t1), p_aab)
                            End If
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y - n
                                p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aab(0).Y
                                p_aab(2).X = p_aa(t2).X : p_aab(2).Y = p_aa(t2).Y + n
                                GIn.DrawPolygon(pensFill(t1), p_aab)
                            End If
                        End While
                    End If
                ElseIf PointType(t1) = 6 Then
                    m = CInt(8 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y - n
                                p_aab(1).X = p_aab(0).X : p_aab(1).Y = p_aa(t2).Y + n
                                p_aab(2).X = p_aa(t2).X + n : p_aab(2).Y = p_aa(t2).Y
                                GIn.FillPolygon(PointBrush(t1), p_aab)
                            End If
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y - n
                                p_aab(1).X = p_aab(0).X : p_aab(1).Y = p_aa(t2).Y + n
                                p_aab(2).X = p_aa(t2).X + n : p_aab(2).Y = p_aa(t2).Y
                                GIn.DrawPolygon(pensFill(t1), p_aab)
                            End If
                        End While
                    End If
                ElseIf PointType(t1) = 7 Then
                    m = CInt(8 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y
                                p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aa(t2).Y + n
                                p_aab(2).X = p_aab(1).X : p_aab(2).Y = p_aa(t2).Y - n
                                GIn.FillPolygon(PointBrush(t1), p_aab)
                            End If
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                                Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                                p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y
                                p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aa(t2).Y + n
                                p_aab(2).X = p_aab(1).X : p_aab(2).Y = p_aa(t2).Y - n
                                GIn.DrawPolygon(pensFill(t1), p_aab)
                            End If
                        End While
                    End If
                ElseIf PointType(t1) = 8 Then
                    If Pn IsNot Nothing Then Pn.Dispose()
                    ' Plus markers are two strokes reaching width + 2 pixels from the point;
                    ' crosses below use the same reach along the diagonals.
                    Pn = New Pen(PointBrush(t1), pens(t1).Width) : n = CInt(pens(t1).Width + 2)
                    While t2 > 0
                        t2 -= 1
                        If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                            Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                            p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y : p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aa(t2).Y
                            GIn.DrawLine(Pn, p_aab(0), p_aab(1))
                            p_aab(0).X = p_aa(t2).X : p_aab(0).Y = p_aa(t2).Y - n : p_aab(1).X = p_aa(t2).X : p_aab(1).Y = p_aa(t2).Y + n
                            GIn.DrawLine(Pn, p_aab(0), p_aab(1))
                        End If
                    End While
                ElseIf PointType(t1) = 9 Then
                    If Pn IsNot Nothing Then Pn.Dispose()
                    Pn = New Pen(PointBrush(t1), pens(t1).Width) : n = CInt(pens(t1).Width + 2)
                    While t2 > 0
                        t2 -= 1
                        If Math.Abs(p_aa(t2).X - Point1.X) + Math.Abs(p_aa(t2).Y - Point1.Y) > cc Then
                            Point1.X = p_aa(t2).X : Point1.Y = p_aa(t2).Y
                            p_aab(0).X = p_aa(t2).X - n : p_aab(0).Y = p_aa(t2).Y - n : p_aab(1).X = p_aa(t2).X + n : p_aab(1).Y = p_aa(t2).Y + n
                            GIn.DrawLine(Pn, p_aab(0), p_aab(1))
                            p_aab(0).Y = p_aab(1).Y : p_aab(1).Y = p_aa(t2).Y - n
                            GIn.DrawLine(Pn, p_aab(0), p_aab(1))
                        End If
                    End While
                ElseIf PointType(t1) = 10 Then
                    ' Type 10 draws every point with no thinning, so dense data shows where each
                    ' sample lies.
                    m = CInt(5 + pens(t1).Width)
                    n = m \ 2
                    If FillColor(t1) Then
                        While t2 > 0
                            t2 -= 1
                            GIn.FillEllipse(PointBrush(t1), p_aa(t2).X - n, p_aa(t2).Y - n, m, m)
                        End While
                    Else
                        While t2 > 0
                            t2 -= 1
                            GIn.DrawEllipse(pensFill(t1), p_aa(t2).X - n, p_aa(t2).Y - n, m, m)
                        End While
                    End If
                End If
            End If
        End While

        ' Only the Cartesian inner bitmap is copied in. Its top-left corner sits at the left
        ' margin, FromBottom pixels above the baseline.
        If Not PolorCoor Then G.DrawImage(BitIn, width_In, height_Out - FromBottom, width_Out, FromBottom)

        ' These are the values the mouse readout and area selection invert. In polar mode they
        ' describe the circle instead, and both of those features are disabled there.
        PointMin(0) = width_In : PointMin(1) = height_Out
        PointMax(0) = width_Out : PointMax(1) = FromBottom
        m = xk.Length - 1
        n = yk.Length - 1
        ReDim x_Location(m)
        ReDim y_Location(n)
        If PolorCoor Then


            '极坐标只画出原点的坐标轴线,不分等分
            sFlags.Alignment = StringAlignment.Center

            If TitleName <> "" Then G.DrawString(TitleName, TitleFont, Brushes.Black, width_In, 10, sFlags)
            '画各半径的圆
            n = yk.Length
            n -= 1

            ' Rings are spaced at the radius divided by the tick count minus one. 5 y ticks on a
            ' 200-pixel radius give a ring every 50 pixels, one per tick after the first.
            LeftTopValue = 1 * FromBottom / n
            RightBottomValue = 0
            If IsGrids Then '画网格
                If Pn IsNot Nothing Then Pn.Dispose()
                Pn = New Pen(Color.FromArgb(0, 0, 0), 1)
                Pn.DashStyle = Drawing2D.DashStyle.Custom
                Pn.DashPattern = New Single() {1, 2}
                For i = 1 To n
                    RightBottomValue += LeftTopValue
                    aa = CInt(RightBottomValue)
                    G.DrawEllipse(Pn, width_In - aa, height_Out - aa, aa + aa, aa + aa)
                Next i
                RightBottomValue = 0
                i = 0
                p_aab(0).X = width_In
                p_aab(0).Y = height_Out
                ' Spokes run from the centre every 45 degrees, 0 through 315, each labelled at its
                ' outer end. They use the same sine and cosine mapping as the data, so 0° points
                ' down.
                While i < 331
                    Value_Y = Math.Sin(RightBottomValue) : Point1.X = CInt(FromBottom * Value_Y + width_In)
                    Value_Y = Math.Cos(RightBottomValue) : Point1.Y = CInt(FromBottom * Value_Y + height_Out)
                    G.DrawLine(Pn, Point1, p_aab(0))
                    G.DrawString(CStr(i) & "°", Me.Font, Brushes.Black, Point1)
                    RightBottomValue += (45 / 360) * Math.PI * 2
                    i += 45
                End While


            End If

            'y轴上的等分
            sFlags.Alignment = StringAlignment.Far
            ' The radial scale is a vertical line left of the circle. Each radius tick appears
            ' both above and below the centre height with the same label, since it measures
            ' distance from the centre.
            width_In = width_In - FromBottom - 10
            aa = width_In - 7
            Value_Y = height_Out
            RightBottomValue = Value_Y
            For i = 1 To n
                RightBottomValue += LeftTopValue
                Value_Y -= LeftTopValue
                Point1.X = width_In
                Point1.Y = CInt(RightBottomValue)
                G.DrawLine(Drawing.Pens.Black, Point1.X, Point1.Y, Point1.X - 5, Point1.Y)
                G.DrawString(yk(i), Me.Font, Brushes.Black, aa, Point1.Y - 5, sFlags)

                Point1.Y = CInt(Value_Y)
                G.DrawLine(Drawing.Pens.Black, Point1.X, Point1.Y, Point1.X - 5, Point1.Y)
                G.DrawString(yk(i), Me.Font, Brushes.Black, aa, Point1.Y - 5, sFlags)
            Next i

            '第一个等分
            G.DrawLine(Drawing.Pens.Black, width_In, height_Out, width_In - 5, height_Out)
            G.DrawString(yk(0), Me.Font, Brushes.Black, aa, height_Out - 5, sFlags)
            G.DrawLine(Drawing.Pens.Black, Point1.X, CInt(RightBottomValue), Point1.X, CInt(Value_Y))

            'y坐标名(aiyname)位置

            Dim sSize As PointF = CType(G.MeasureString(y_aiName, Y_axis_Font), PointF)
            sSize.X = sSize.X + 1 : sSize.Y = sSize.Y + 1 '调节一下,要不名称不全
            aa = CInt(sSize.Y) : bb = CInt(sSize.X)
            Dim B As New Bitmap(bb, aa)
            Dim GD As Graphics = Graphics.FromImage(B)


            GD.DrawString(y_aiName, Y_axis_Font, Brushes.Black, 0, 0)
            G.TranslateTransform(5, CSng(height_Out + bb \ 2))
            G.RotateTransform(270)
            G.DrawImage(B, 0, 0, bb, aa)
            GD.Dispose()
            B.Dispose()
            If Pn IsNot Nothing Then Pn.Dispose()
            If GIn IsNot G Then GIn.Dispose()
            BitIn.Dispose()
            G.Dispose()

            SetPlotImage(BitMap)
            Exit Sub

        End If
        For i = 0 To m
            ' Tick pixels use the same mapping as the data points, plus the left margin.
            ' x_Location(0) is therefore the plot's left edge and y_Location(0) its bottom.
            x_Location(i) = CInt((x_Value(i) - x_Value(0)) * LeftTopValue + width_In)
        Next

        For i = 0 To n
            y_Location(i) = CInt(height_Out - (y_Value(i) - y_Value(0)) * RightBottomValue)
        Next

        ' By default the y axis sits at the first x tick; otherwise it sits at the user's x value
        ' mapped to pixels. The x axis works the same way: with y ticks -4 to 6 at 30 pixels per
        ' unit, an Axis_X_Position of 0 puts it 120 pixels above the bottom.
        If Axis_Y_PositionIsDefault Then
            aa = x_Location(0)
        Else
            aa = CInt(width_In + (Axis_Y_Position - x_Value(0)) * LeftTopValue)
        End If

        If Axis_X_PositionIsDefault Then
            t1 = y_Location(0)
        Else
            t1 = CInt(height_Out - (Axis_X_Position - y_Value(0)) * RightBottomValue)
        End If

        sFlags.Alignment = StringAlignment.Center

        ' Both axes span the full tick range, wherever they cross.
        G.DrawLine(Drawing.Pens.Black, x_Location(0), t1, x_Location(m), t1)
        G.DrawLine(Drawing.Pens.Black, aa, y_Location(0), aa, y_Location(n))

        '画X轴坐标线与文本
        For i = 0 To m - 1
            ' Each x tick gets a 5-pixel mark below the x axis and its label centred 10 pixels
            ' lower, plus a 3-pixel minor mark halfway to the next tick. The last tick is drawn
            ' after the loop because it has no next.
            t2 = (x_Location(i) + x_Location(i + 1)) \ 2
            G.DrawLine(Drawing.Pens.Black, x_Location(i), t1 + 5, x_Location(i), t1)
            G.DrawLine(Drawing.Pens.Black, t2, t1 + 3, t2, t1)
            G.DrawString(xk(i), Me.Font, Brushes.Black, x_Location(i), t1 + 10, sFlags)
        Next
        G.DrawLine(Drawing.Pens.Black, x_Location(m), t1 + 5, x_Location(m), t1)
        G.DrawString(xk(m), Me.Font, Brushes.Black, x_Location(m), t1 + 10, sFlags)

        '画Y轴坐标与文本
        sFlags.Alignment = StringAlignment.Far
        ' Y labels are right-aligned 7 pixels left of the y axis, wherever it crosses.
        width_In = aa - 7
        For i = 0 To n - 1
            t2 = (y_Location(i) + y_Location(i + 1)) \ 2
            G.DrawLine(Drawing.Pens.Black, aa, y_Location(i), aa - 5, y_Location(i))
            G.DrawLine(Drawing.Pens.Black, aa, t2, aa - 3, t2)
            G.DrawString(yk(i), Me.Font, Brushes.Black, width_In, y_Location(i) - 5, sFlags)
        Next
        G.DrawLine(Drawing.Pens.Black, aa, y_Location(n), aa - 5, y_Location(n))
        G.DrawString(yk(n), Me.Font, Brushes.Black, width_In, y_Location(n) - 5, sFlags)

        '画网格
        sFlags.Alignment = StringAlignment.Center
        ' Grid lines are dotted and span the whole tick box, not only the part beside the axes.
        If IsGrids Then
            If Pn IsNot Nothing Then Pn.Dispose()
            Pn = New Pen(Color.FromArgb(0, 0, 0), 1)
            Pn.DashStyle = Drawing2D.DashStyle.Custom
            Pn.DashPattern = New Single() {1, 2}
            t3 = y_Location(0)
            t2 = y_Location(n)
            For i = 0 To CInt(x_Location.Length - 1)
                G.DrawLine(Pn, x_Location(i), t3, x_Location(i), t2)
            Next
            t3 = x_Location(0)
            t2 = x_Location(m)
            For i = 0 To CInt(y_Location.Length - 1)
                G.DrawLine(Pn, t3, y_Location(i), t2, y_Location(i))
            Next
        End If

        'x坐标名(aisname)位置
        m = xk.Length - 1
        ' The x name is centred under the x tick range, 20 pixels below the bottom tick row, and
        ' does not follow a moved x axis. The title uses the same centre, 10 pixels from the top.
        aa = (x_Location(m) + x_Location(0)) \ 2
        G.DrawString(x_aisName, X_axis_Font, Brushes.Black, aa, y_Location(0) + 20, sFlags)

        '画标题
        If TitleName <> "" Then G.DrawString(TitleName, TitleFont, Brushes.Black, aa, 10, sFlags)

        'y坐标名(aiyname)位置

        n = yk.Length - 1
        ' The y name is centred on the y tick range, 20 pixels from the left, and rotated the same
        ' way as the polar one.
        t1 = (y_Location(n) + y_Location(0)) \ 2
        sFlags.FormatFlags = StringFormatFlags.DirectionVertical

        Dim sSize1 As PointF = CType(G.MeasureString(y_aiName, Y_axis_Font), PointF)
        sSize1.X = sSize1.X + 1 : sSize1.Y = sSize1.Y + 1 '调节一下,要不名称不全
        m = CInt(sSize1.Y) : n = CInt(sSize1.X)
        Dim BitYName As New Bitmap(n, m)
        Dim DB As Graphics = Graphics.FromImage(BitYName)


        DB.DrawString(y_aiName, Y_axis_Font, Brushes.Black, 0, 0)
        G.TranslateTransform(20, CSng(t1 + n \ 2))
        G.RotateTransform(270)
        G.DrawImage(BitYName, 0, 0, n, m)
        DB.Dispose()
        BitYName.Dispose()
        If Pn IsNot Nothing Then Pn.Dispose()
        GIn.Dispose()
        BitIn.Dispose()
        G.Dispose()
        SetPlotImage(BitMap)
    End Sub

    ''' <summary>The step between an axis's first two ticks, or 0 when it has only one.</summary>
    Private Function TickStep(ByVal Value() As Double) As Double
        Return If(Value.Length > 1, Value(1) - Value(0), 0)
    End Function

    ''' <summary>
    ''' Swaps in a new chart image and disposes the one it replaces. The old image is kept when it
    ''' is the same object or the area-selection snapshot, which is still needed to redraw
    ''' selections and restore the chart.
    ''' </summary>
    Private Sub SetPlotImage(ByVal NewImage As Image)
        Dim OldImage As Image = PictureBox_Plot.Image
        PictureBox_Plot.Image = NewImage
        If OldImage IsNot Nothing AndAlso OldImage IsNot NewImage AndAlso OldImage IsNot BitImage Then OldImage.Dispose()
    End Sub

    ''' <summary>
    ''' Colour and the other first-level items sit directly under the curve's item, so one OwnerItem
    ''' step reaches the text that GetIndex matches.
    ''' </summary>
    Private Sub Color_Click(ByVal sender As Object, ByVal e As System.EventArgs) '点右键颜色改变
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem, ToolStripMenuItem)
        Dim cd As New ColorDialog
        If cd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim Index As Integer = GetIndex(s)
            pens(Index).Color = cd.Color
            Plot()
        End If
    End Sub

    ''' <summary>
    ''' Renames a curve in both its menu item and PlotName. The widest name is then remeasured,
    ''' because it sets the legend width and so the plot width. An empty or unchanged entry does
    ''' nothing.
    ''' </summary>
    Private Sub Name_Click(ByVal sender As Object, ByVal e As System.EventArgs) '点右键名称改变
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem, ToolStripMenuItem)
        Dim m As Boolean = TopMost
        TopMost = False
        Dim t As String = InputBox("", "", s.Text)
        If t <> s.Text And t <> "" Then
            s.Text = t
            Dim n As Integer = GetIndex(s)
            PlotName(n) = t
            Dim G As Graphics = PictureBox_Plot.CreateGraphics
            '计算最长的曲线名长度
            CurveNameLength = 0
            For Each item As String In PlotName
                n = CInt(G.MeasureString(item, Me.Font).Width)
                If n > CurveNameLength Then CurveNameLength = n
            Next
            G.Dispose()
            Plot() '重新绘出图像
        End If
        TopMost = m
    End Sub

    ''' <summary>
    ''' Switches one curve between straight segments and a spline; the menu label alternates with
    ''' each click alongside the flag.
    ''' </summary>
    Private Sub LineType_Click(ByVal sender As Object, ByVal e As System.EventArgs) '线型
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem, ToolStripMenuItem)
        Dim Index As Integer = GetIndex(s)
        IsCourv(Index) = Not IsCourv(Index)
        If sender.text = "折线" Then
            sender.text = "曲线"
        Else
            sender.text = "折线"
        End If
        Plot()
    End Sub

    ''' <summary>
    ''' Accepts a whole number from 1 to 72 that differs from the current width. CInt rounds a
    ''' decimal entry, and non-numeric text is caught and ignored. A cancelled box returns empty
    ''' text and changes nothing.
    ''' </summary>
    Private Sub LineWidth_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim s As ToolStripMenuItem = CType(sender.OwnerItem, ToolStripMenuItem)
        Dim m As Boolean = TopMost
        TopMost = False
        Dim Index As Integer = GetIndex(s)
        Dim t As String = InputBox("请输入线宽(1-72)的数值", "线宽", pens(Index).Width.ToString).Replace(" ", "")
        If t <> "" Then
            Dim r As Integer
            Try
                r = CInt(t)
                If r < 1 Or r > 72 Or r = pens(Index).Width Then
                    TopMost = m
                    Exit Sub
                End If
            Catch ex As Exception
                TopMost = m
                Exit Sub
            End Try
            pens(Index).Width = r
            Plot()
        End If
        TopMost = m
    End Sub

    ''' <summary>
    ''' Maps a curve's menu item back to its index by finding the first item, from position 8
    ''' onward, with the same text. With duplicate curve names the first match wins, and text that
    ''' is not found gives 0.
    ''' </summary>
    Private Function GetIndex(ByVal f1 As Object) As Integer
        Dim Name As String = f1.text
        Dim i As Integer = 8 '前8项是固定菜单
        While i <= ContextMenuStrip1.Items.Count - 1
            If ContextMenuStrip1.Items(i).Text = Name Then Return i - 8
            i += 1
        End While
        Return 0
    End Function

    ''' <summary>
    ''' Saves the chart as an image; double-clicking the plot opens the same dialog. In
    ''' area-selection mode the clean snapshot is saved instead of the image with selection lines.
    ''' The format follows the ending of the file name, any ending not tested falls back to TIFF,
    ''' and a failed save shows a message.
    ''' </summary>
    Private Sub 保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 图片ToolStripMenuItem.Click, PictureBox_Plot.DoubleClick
        Dim g As New SaveFileDialog
        g.FileName = "Plot_" & Now.Year.ToString & "_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Environment.TickCount.ToString
        g.Filter = "*.png|*.png|*.jpeg,*jpg|*.jpeg|*.bmp|*.bmp|*.tiff|*.tiff|*.wmf|*.wmf|*.MemoryBmp|*.MemoryBmp|*.Emf|*.Emf|*.Exif|*.Exif"
        If g.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim newBit As Bitmap
            If Not Button_Max.Enabled Then
                newBit = BitImage
            Else
                newBit = CType(PictureBox_Plot.Image, Bitmap)
            End If
            Try
                If g.FileName.ToLower.EndsWith("jpeg") Then
                    newBit.Save(g.FileName, Imaging.ImageFormat.Jpeg)
                ElseIf g.FileName.ToLower.EndsWith("bmp") Then
                    newBit.Save(g.FileName, Imaging.ImageFormat.Bmp)
                ElseIf g.FileName.ToLower.EndsWith("png") Then
                    newBit.Save(g.FileName, Imaging.ImageFormat.Png)
                ElseIf g.FileName.ToLower.EndsWith("wmf") Then
                    newBit.Save(g.FileName, Imaging.ImageFormat.Wmf)
                ElseIf g.FileName.ToLower.EndsWith("exif") Then
                    newBit.Save(g.FileName, Imaging.ImageFormat.Exif)
                ElseIf g.FileName.ToLower.EndsWith("emf") Then
                    newBit.Save(g.FileName, Imaging.ImageFormat.Emf)
                ElseIf g.FileName.ToLower.EndsWith("memorybmp") Then
                    newBit.Save(g.FileName, Imaging.ImageFormat.MemoryBmp)
                Else
                    newBit.Save(g.FileName, Imaging.ImageFormat.Tiff)
                End If
                FormNumber.Run_Function.GotoFileAndSelectFile(g.FileName)
            Catch ex As Exception
                MessageBox.Show("保存失败")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Toggles the dotted grid; polar mode draws its rings and spokes under the same flag.
    ''' </summary>
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        IsGrids = Not IsGrids
        Plot()
    End Sub

    ''' <summary>
    ''' Handles two jobs on each move: the coordinate readout when it is on, and the rubber-band
    ''' overlay in area-selection mode. RichTextBox_MouseMove also handles this event, for edge
    ''' resizing.
    ''' </summary>
    Private Sub PictureBox_Plot_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_Plot.MouseMove
        If ShowMouse Then
            Dim Location1 As Point
            Location1.X = e.X
            Location1.Y = e.Y
            ' This inverts Plot's mapping: pixel offset from the plot's lower-left corner, divided
            ' by the plot size in pixels, times the tick span, plus the first tick. With ticks 0
            ' to 10 over 500 pixels, a cursor 150 pixels right of the corner reads x = 3.
            Dim aa As Double = (Location1.X - PointMin(0)) * (x_Value(x_Value.Length - 1) - x_Value(0)) / PointMax(0) + x_Value(0)
            Dim bb As Double = (PointMin(1) - Location1.Y) * (y_Value(y_Value.Length - 1) - y_Value(0)) / PointMax(1) + y_Value(0)
            Label_showpoint.Left = Location1.X
            Label_showpoint.Top = Location1.Y + 24
            Label_showpoint.Text = (aa.ToString & "," & bb.ToString)
        End If

        ' Button_Max is disabled exactly while area selection is active. Until the second corner
        ' is fixed, each move draws on a copy of the snapshot: a crosshair through the cursor and,
        ' once the first corner exists, the rectangle from that corner to the cursor.
        If Not Button_Max.Enabled Then '可制定区域状态
            If Point2.X = -1 Then
                Dim BitMap As New Bitmap(BitImage)
                Dim G As Graphics = Graphics.FromImage(BitMap)
                G.DrawLine(Drawing.Pens.Blue, 0, e.Y, BitMap.Width, e.Y)
                G.DrawLine(Drawing.Pens.Blue, e.X, 0, e.X, BitMap.Height)
                If Point1.X <> -1 Then
                    G.DrawLine(Drawing.Pens.Blue, Point1.X, e.Y, Point1.X, Point1.Y)
                    G.DrawLine(Drawing.Pens.Blue, e.X, e.Y, e.X, Point1.Y)
                    G.DrawLine(Drawing.Pens.Blue, Point1.X, e.Y, e.X, e.Y)
                    G.DrawLine(Drawing.Pens.Blue, Point1.X, Point1.Y, e.X, Point1.Y)
                End If
                G.Dispose()
                SetPlotImage(BitMap)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the coordinate readout; the label is shown only while it is on.
    ''' </summary>
    Private Sub 启用ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 启用ToolStripMenuItem.Click
        If Not ShowMouse Then
            ShowMouse = True
            Label_showpoint.Show()
            Label_showpoint.Text = ""
            启用ToolStripMenuItem.Text = "取消(示点)"
            启用ToolStripMenuItem.ToolTipText = "取消鼠标移动时显示坐标值的功能."
        Else
            ShowMouse = False
            Label_showpoint.Hide()
            启用ToolStripMenuItem.Text = "示点"
            启用ToolStripMenuItem.ToolTipText = "开启鼠标移动时显示坐标值的功能."
        End If
    End Sub

    ''' <summary>
    ''' Copies whatever the readout label last showed.
    ''' </summary>
    Private Sub 取值ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 取值ToolStripMenuItem.Click
        Clipboard.SetText(Label_showpoint.Text)
        MessageBox.Show("已经复制[" & Label_showpoint.Text & "]到剪贴板!", "复制坐标值")
    End Sub

    ''' <summary>
    ''' Draws a horizontal line at the height where the context menu was opened, from 40 pixels in
    ''' to 25 pixels from the right edge, on a copy of the current image. The next Plot discards it
    ''' because Plot redraws from the data.
    ''' </summary>
    Private Sub 绘水平直线ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 绘水平直线ToolStripMenuItem.Click
        Dim mm As Bitmap = New Bitmap(PictureBox_Plot.Image)
        Dim gg As Graphics = Graphics.FromImage(mm)
        Dim ppp As Point = PictureBox_Plot.PointToClient(Mouse_Position)
        gg.DrawLine(Drawing.Pens.Black, 40, ppp.Y, PictureBox_Plot.Width - 25, ppp.Y)
        PictureBox_Plot.Image = mm
    End Sub

    ''' <summary>
    ''' Draws a vertical line through the menu-opening position, 25 pixels in from top and bottom;
    ''' like the horizontal line, it lasts until the next redraw.
    ''' </summary>
    Private Sub 绘垂直直线ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 绘垂直直线ToolStripMenuItem.Click
        Dim mm As Bitmap = New Bitmap(PictureBox_Plot.Image)
        Dim gg As Graphics = Graphics.FromImage(mm)
        Dim ppp As Point = PictureBox_Plot.PointToClient(Mouse_Position)
        gg.DrawLine(Drawing.Pens.Black, ppp.X, 25, ppp.X, PictureBox_Plot.Height - 25)
        PictureBox_Plot.Image = mm
    End Sub

    ''' <summary>
    ''' Records the screen cursor position when the menu opens, because by the time an item is
    ''' clicked the cursor is over the menu.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Mouse_Position.Y = Cursor.Position.Y
        Mouse_Position.X = Cursor.Position.X
    End Sub

    ''' <summary>
    ''' Draws both lines through the menu-opening position, with the same extents as the two
    ''' single-line items.
    ''' </summary>
    Private Sub 绘XY轴直线ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 绘XY轴直线ToolStripMenuItem.Click
        Dim mm As Bitmap = New Bitmap(PictureBox_Plot.Image)
        Dim gg As Graphics = Graphics.FromImage(mm)
        Dim ppp As Point = PictureBox_Plot.PointToClient(Mouse_Position)
        gg.DrawLine(Drawing.Pens.Black, ppp.X, 25, ppp.X, PictureBox_Plot.Height - 25)
        gg.DrawLine(Drawing.Pens.Black, 40, ppp.Y, PictureBox_Plot.Width - 25, ppp.Y)
        PictureBox_Plot.Image = mm
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)

        If m.Msg = &H84 And m.Result = CType(1, System.IntPtr) Then
            m.Result = CType(2, System.IntPtr)

        End If
    End Sub

    Private Sub Button_Max_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Max.Click
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub

    ''' <summary>
    ''' Changes the x name. A cancelled box returns empty text, which differs from a non-empty name,
    ''' so it leaves the x name blank.
    ''' </summary>
    Private Sub 名称ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名称ToolStripMenuItem.Click
        Dim m As Boolean = TopMost
        TopMost = False
        Dim s As String = InputBox("请在下面输入文本", "X轴名称", x_aisName)
        If s <> x_aisName Then
            x_aisName = s
            Plot()
        End If
        TopMost = m
    End Sub

    Private Sub 名称ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名称ToolStripMenuItem1.Click
        Dim m As Boolean = TopMost
        TopMost = False
        Dim s As String = InputBox("请在下面输入文本", "Y轴名称", y_aiName)
        If s <> y_aiName Then
            y_aiName = s
            Plot()
        End If
        TopMost = m
    End Sub

    Private Sub 字体ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 字体ToolStripMenuItem.Click
        SetFont(X_axis_Font)
    End Sub
    ''' <summary>
    ''' Shows a font dialog seeded with the current font. On OK, the caller's field is replaced
    ''' through ByRef with the dialog's font and the chart is redrawn.
    ''' </summary>
    Private Sub SetFont(ByRef obj As Font)
        Dim f As New FontDialog
        f.Font = obj
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            obj = f.Font
            Plot()
        End If
    End Sub

    Private Sub 字体ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 字体ToolStripMenuItem1.Click
        SetFont(Y_axis_Font)
    End Sub

    ''' <summary>
    ''' A title of only spaces is stored as empty, which Plot treats as no title.
    ''' </summary>
    Private Sub 文本ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文本ToolStripMenuItem.Click
        Dim m As Boolean = TopMost
        TopMost = False
        Dim s As String = InputBox("", "标题", TitleName)
        If s.Replace(" ", "") = "" Then s = ""
        If s <> TitleName Then
            TitleName = s
            Plot()
        End If
        TopMost = m
    End Sub

    Private Sub 字体ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 字体ToolStripMenuItem2.Click
        SetFont(TitleFont)
    End Sub

    ''' <summary>
    ''' Switches between polar and Cartesian display. Polar drawing sets PointMin and PointMax from
    ''' the circle, so this disables the readout (turning it off if it is on), area selection and
    ''' the axis-position menus. Switching back re-enables them.
    ''' </summary>
    Private Sub 极坐标ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 极坐标ToolStripMenuItem.Click
        PolorCoor = Not PolorCoor
        If PolorCoor Then
            取值ToolStripMenuItem.Enabled = False
            极坐标ToolStripMenuItem.Text = "横纵坐标"
            启用ToolStripMenuItem.Enabled = False
            ToolStripMenuItem4.Enabled = False
            位置ToolStripMenuItem.Visible = False
            位置ToolStripMenuItem1.Visible = False
            If ShowMouse Then 启用ToolStripMenuItem_Click(Nothing, Nothing)
            ToolStripMenuItem3.Visible = False '极坐标不可编辑横轴
        Else
            位置ToolStripMenuItem.Visible = True
            位置ToolStripMenuItem1.Visible = True
            极坐标ToolStripMenuItem.Text = "极坐标"
            启用ToolStripMenuItem.Enabled = True
            取值ToolStripMenuItem.Enabled = True
            ToolStripMenuItem4.Enabled = True
            ToolStripMenuItem3.Visible = True
        End If
        Plot()
    End Sub

    Private Sub 间距ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 间距ToolStripMenuItem.Click
        Dim m As Boolean = TopMost
        TopMost = False
        ' The default step is the one between the first two ticks, whatever their labels say.
        ' y_Length is recomputed because y labels set the left margin; the x handlers skip this.
        Dim s As String = InputBox("输入每个刻度的间隔值", "间隔", CStr(TickStep(y_Value)))
        Dim aa As Double = 0
        Try
            aa = CDbl(s)
        Catch ex As Exception
            MessageBox.Show("输入数据有误:" & ex.Message)
            TopMost = m
            Exit Sub
        End Try

        ' A zero step, or one that would need more than 30 ticks for the range, makes
        ' SetCoordinateObj return False, and then nothing changes.
        If SetCoordinateObj(Max_Y, Min_y, y_Value, yk, aa) Then
            y_Length = 0
            Dim G As Graphics = PictureBox_Plot.CreateGraphics
            Dim i As Integer
            For Each item As String In yk
                i = CInt(G.MeasureString(item, Me.Font).Width)
                If i > y_Length Then y_Length = i
            Next
            G.Dispose()
            Plot()
        End If
        TopMost = m
    End Sub

    ''' <summary>
    ''' Restarts the y ticks at the entered value, keeping the current step. The prompt defaults to
    ''' the first label's text, which can differ from its value after 刻度值 edits. The value must not
    ''' exceed the smallest y in the data.
    ''' </summary>
    Private Sub 起始ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 起始ToolStripMenuItem.Click
        Dim m As Boolean = TopMost
        TopMost = False
        Dim s As String = InputBox("输入起始值", "起始", yk(0))
        Dim aa As Double = 0
        Try
            aa = CDbl(s)
        Catch ex As Exception
            MessageBox.Show("输入数据有误:" & ex.Message)
            TopMost = m
            Exit Sub
        End Try
        TopMost = m
        If SetCoordinateObj(Max_Y, Min_y, y_Value, yk, TickStep(y_Value), aa) Then
            y_Length = 0
            Dim G As Graphics = PictureBox_Plot.CreateGraphics
            Dim i As Integer
            For Each item As String In yk
                i = CInt(G.MeasureString(item, Me.Font).Width)
                If i > y_Length Then y_Length = i
            Next
            G.Dispose()
            Plot()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the y label texts only; tick values and positions stay as they are. The entry must
    ''' hold exactly one comma-separated item per tick. An empty entry, or declining to retry,
    ''' leaves everything unchanged. The widest label is remeasured because it sets the left margin.
    ''' </summary>
    Private Sub 刻度值ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 刻度值ToolStripMenuItem.Click
        Dim sh As String = ""
        Dim m As Boolean = TopMost
        TopMost = False
        Dim Temp() As String
        Do
            sh = InputBox("输入" & yk.Length.ToString & "刻度,每个刻度以逗号分隔", "刻度值", sh)
            If sh = "" Then
                GoTo p
            End If
            Temp = sh.Split(","c)
            If Temp.Length = yk.Length Then Exit Do
            If MessageBox.Show("必须输入" & yk.Length.ToString & "个刻度,是否重新输入", "输入有误", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then GoTo p
        Loop

        Dim i As Integer = Temp.Length
        Dim G As Graphics = PictureBox_Plot.CreateGraphics
        y_Length = 0
        While i > 0
            i -= 1
            yk(i) = Temp(i)
            Dim n As Integer = CInt(G.MeasureString(yk(i), Me.Font).Width)
            If n > y_Length Then y_Length = n
        End While
        G.Dispose()
        Plot()
P:      TopMost = m
    End Sub

    ''' <summary>
    ''' A zero step, or one that would need more than 30 ticks for the x range, leaves the x ticks
    ''' unchanged.
    ''' </summary>
    Private Sub 间距ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 间距ToolStripMenuItem1.Click
        Dim m As Boolean = TopMost
        TopMost = False
        Dim s As String = InputBox("输入每个刻度的间隔值", "间隔", CStr(TickStep(x_Value)))
        Dim aa As Double = 0
        Try
            aa = CDbl(s)
        Catch ex As Exception
            MessageBox.Show("输入数据有误:" & ex.Message)
            TopMost = m
            Exit Sub
        End Try
        TopMost = m
        If SetCoordinateObj(Max_X, Min_x, x_Value, xk, aa) Then
            Plot()
        End If
    End Sub

    ''' <summary>
    ''' Restarts the x ticks at the entered value, keeping the current step; the value must not
    ''' exceed the smallest x in the data.
    ''' </summary>
    Private Sub 起始ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 起始ToolStripMenuItem1.Click
        Dim m As Boolean = TopMost
        TopMost = False
        Dim s As String = InputBox("输入起始值", "起始", xk(0))
        Dim aa As Double = 0
        Try
            aa = CDbl(s)
        Catch ex As Exception
            MessageBox.Show("输入数据有误:" & ex.Message)
            TopMost = m
            Exit Sub
        End Try
        TopMost = m
        If SetCoordinateObj(Max_X, Min_x, x_Value, xk, TickStep(x_Value), aa) Then

            Plot()
        End If
    End Sub

    ''' <summary>
    ''' Relabels the x ticks with one comma-separated item per tick; the values and pixel positions
    ''' are untouched.
    ''' </summary>
    Private Sub 刻度值ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 刻度值ToolStripMenuItem1.Click
        Dim sh As String = ""
        Dim m As Boolean = TopMost
        TopMost = False
        Dim Temp() As String
        Do
            sh = InputBox("输入" & xk.Length.ToString & "刻度,每个刻度以逗号分隔", "刻度值", sh)
            If sh = "" Then
                GoTo p
            End If
            Temp = sh.Split(","c)
            If Temp.Length = xk.Length Then Exit Do
            If MessageBox.Show("必须输入" & xk.Length.ToString & "个刻度,是否重新输入", "输入有误", MessageBoxButtons.YesNo) <> Windows.Forms.DialogResult.Yes Then GoTo p
        Loop
        Dim i As Integer = Temp.Length
        While i > 0
            i -= 1
            xk(i) = Temp(i)
        End While
        Plot()
P:      TopMost = m
    End Sub

    ''' <summary>
    ''' Enters or leaves area-selection mode. Entering snapshots the current image and clears both
    ''' corners. Leaving puts the snapshot back, which discards the selection lines, and drops the
    ''' reference. Button_Max's enabled state is the mode flag read by the mouse and save handlers.
    ''' The menus that would redraw or draw over the image are disabled while selecting.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        Dim enables As Boolean
        If Button_Max.Enabled Then
            enables = False
            BitImage = New Bitmap(PictureBox_Plot.Image)

            Point1.X = -1
            Point2.X = -1
        Else
            PictureBox_Plot.Image = BitImage
            BitImage = Nothing
            enables = True
        End If
        Button_Max.Enabled = enables
        极坐标ToolStripMenuItem.Enabled = enables
        绘XY轴直线ToolStripMenuItem.Enabled = enables
        绘垂直直线ToolStripMenuItem.Enabled = enables
        绘水平直线ToolStripMenuItem.Enabled = enables
        If enables Then
            确定ToolStripMenuItem.Enabled = False
        End If

        enables = Not enables
        重置ToolStripMenuItem.Enabled = enables
    End Sub

    ''' <summary>
    ''' Clears both corners so the next two clicks start a new rectangle; 确定 stays disabled until a
    ''' rectangle is complete.
    ''' </summary>
    Private Sub 重置ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 重置ToolStripMenuItem.Click
        Point1.X = -1
        Point2.X = -1
        确定ToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' The first click fixes one corner. The second fixes the other, enables 确定, and draws the
    ''' final rectangle on a copy of the snapshot. Further clicks are ignored until reset.
    ''' </summary>
    Private Sub PictureBox_Plot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox_Plot.Click
        If Not Button_Max.Enabled Then
            If Point2.X = -1 Then
                Dim Pa As Point = PictureBox_Plot.PointToClient(Cursor.Position)
                If Point1.X = -1 Then
                    Point1.X = Pa.X
                    Point1.Y = Pa.Y
                Else
                    Point2.X = Pa.X
                    Point2.Y = Pa.Y
                    确定ToolStripMenuItem.Enabled = True
                    Dim BitMap As New Bitmap(BitImage)
                    Dim G As Graphics = Graphics.FromImage(BitMap)
                    If Point1.X <> -1 Then
                        G.DrawLine(Drawing.Pens.Blue, Point1.X, Point2.Y, Point1.X, Point1.Y)
                        G.DrawLine(Drawing.Pens.Blue, Point2.X, Point2.Y, Point2.X, Point1.Y)
                        G.DrawLine(Drawing.Pens.Blue, Point1.X, Point2.Y, Point2.X, Point2.Y)
                        G.DrawLine(Drawing.Pens.Blue, Point1.X, Point1.Y, Point2.X, Point1.Y)
                    End If
                    PictureBox_Plot.Image = BitMap
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Converts the two corners to data values with the same mapping as the readout, and orders
    ''' each pair so the ...Min variable holds the larger value. It then opens a new chart limited
    ''' to that range. Example: corners 100 and 300 pixels right of the plot's left edge, at 50
    ''' pixels per unit from tick 0, give 2 and 6. xMin becomes 6 and xMax 2, and these become the
    ''' new window's Max_X and Min_x.
    ''' </summary>
    Private Sub 确定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 确定ToolStripMenuItem.Click
        '总体分析Matrix,选取合适的值
        Dim xMin As Double = (Point1.X - PointMin(0)) * (x_Value(x_Value.Length - 1) - x_Value(0)) / PointMax(0) + x_Value(0)
        Dim xMax As Double = (Point2.X - PointMin(0)) * (x_Value(x_Value.Length - 1) - x_Value(0)) / PointMax(0) + x_Value(0)
        If xMin < xMax Then
            Dim vv As Double
            vv = xMin
            xMin = xMax
            xMax = vv
        End If

        Dim yMin As Double = (PointMin(1) - Point1.Y) * (y_Value(y_Value.Length - 1) - y_Value(0)) / PointMax(1) + y_Value(0)
        Dim yMax As Double = (PointMin(1) - Point2.Y) * (y_Value(y_Value.Length - 1) - y_Value(0)) / PointMax(1) + y_Value(0)
        If yMin < yMax Then '交换值 Y上为大
            Dim vv As Double
            vv = yMin
            yMin = yMax
            yMax = vv
        End If
        ' A selection is rejected only when it lies wholly outside the data range on an axis: its
        ' larger value is below the data minimum, or its smaller value is above the data maximum.
        If xMin < Min_x Or xMax > Max_X Or yMin < Min_y Or yMax > Max_Y Then
            MessageBox.Show("选区范围没有任何数据", "失败")
            GoTo P
        End If
        ' The new window gets the same matrix arrays and the same Pen and Brush objects, so a
        ' colour or width change made in either window also shows in the other at its next redraw.
        ' Max_X is set and differs from Min_x, so the new window's Load keeps this range unless
        ' the larger x is exactly 0.
        Dim p As New FormPlot
        p.IsPlotLine = True
        p.Matrix_x = Matrix_x
        p.Matrix_y = Matrix_y
        p.Max_X = xMin
        p.Min_x = xMax
        p.Max_Y = yMin
        p.Min_y = yMax
        p.x_aisName = x_aisName
        p.y_aiName = y_aiName
        p.TitleName = TitleName
        p.X_axis_Font = X_axis_Font
        p.Y_axis_Font = Y_axis_Font
        p.TitleFont = TitleFont
        p.BackColorOut_Plot = BackColorOut_Plot
        p.BackColorIn_Plot = BackColorIn_Plot
        Dim i As Integer = Matrix_x.Length - 1
        ReDim p.PlotName(i)
        ReDim p.PointType(i)
        ReDim p.PointBrush(i)
        ReDim p.pens(i)
        ReDim p.pensFill(i)
        ReDim p.IsCourv(i)
        ReDim p.ShowLine(i)
        ReDim p.FillColor(i)
        For i = 0 To Matrix_y.Length - 1
            p.PlotName(i) = PlotName(i)
            p.PointType(i) = PointType(i)
            p.PointBrush(i) = PointBrush(i)
            p.pens(i) = pens(i)
            p.pensFill(i) = pensFill(i)
            p.IsCourv(i) = IsCourv(i)
            p.ShowLine(i) = ShowLine(i)
            p.FillColor(i) = FillColor(i)
        Next
        p.IsImplicitFunction = IsImplicitFunction
        p.Show()

' Both outcomes leave selection mode, which restores the clean snapshot.
P:      Point1.X = -1
        Point2.X = -1
        ToolStripMenuItem4_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Exports the curves by appending each curve's x and y matrices to FormNumber.Math1, passing
    ''' their indices to the text or Excel writer, then trimming Math1 back to its old length.
    ''' Example: with 5 existing entries and 2 curves, Math1 grows to 9 entries and Matrix_has
    ''' becomes {5, 6, 7, 8}, x then y for each curve.
    ''' </summary>
    Private Sub 数据ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 数据ToolStripMenuItem.Click
        Dim SaveFile As New SaveFileDialog
        SaveFile.Filter = "*.txt|*.txt|*.xls|*.xls"
        SaveFile.Title = "选择要保存的文件名"
        Dim t As String = Now.ToString.Replace(" ", "_").Replace(":", "_").Replace("-", "_").Replace("/", "_")
        Dim Matrix_has(0) As Int32
        Dim emp(0) As Int32
        SaveFile.FileName = t
        If SaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim Count As Int32 = Matrix_x.Length
            Dim I As Integer = FormNumber.Math1.Length - 1

            ReDim Preserve FormNumber.Math1(I + Count + Count)
            ReDim Matrix_has(Count + Count - 1)
            emp = Nothing
            Dim II As Integer = I
            For i1 As Integer = 0 To Count - 1
                II += 1
                FormNumber.Math1(II) = Matrix_x(i1)
                Matrix_has(II - I - 1) = II
                II += 1
                FormNumber.Math1(II) = Matrix_y(i1)
                Matrix_has(II - I - 1) = II
            Next

            t = SaveFile.FileName.ToLower
            If t.EndsWith(".xls") Then
                FormNumber.SaveAsExcelFile(SaveFile.FileName, Matrix_has, emp, emp)
            Else
                FormNumber.Run_Function.Txt_Write(SaveFile.FileName, emp, Matrix_has, emp)
            End If
            ReDim Preserve FormNumber.Math1(I)
            FormNumber.Run_Function.GotoFileAndSelectFile(SaveFile.FileName)
        End If
    End Sub

    Private Sub FormPlot_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        IsClose = True
        FormNumber.CloseForm(Me, 384, -1)
    End Sub

    ''' <summary>
    ''' Resizes the form from its edges. Within 7 pixels of the form's width or 47 of its height,
    ''' the cursor becomes SizeAll. MouseDown turns that into SizeWE or SizeNS and records the
    ''' start. While either cursor is shown, each move changes the form size by the cursor's travel,
    ''' never below 50 pixels. Leaving the edge zone restores the earlier cursor.
    ''' </summary>
    Private Sub RichTextBox_MouseMove(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox_Plot.MouseMove
        If Cursors.SizeWE = CType(sender.Cursor, Windows.Forms.Cursor) Then
            Dim NewValue As Integer = Cursor.Position.X - CursorPoint.X
            NewValue += Me.Width
            If NewValue > 50 Then
                Me.Width = NewValue
                CursorPoint.X = Cursor.Position.X
            End If
        ElseIf Cursors.SizeNS = CType(sender.Cursor, Windows.Forms.Cursor) Then
            Dim NewValue As Integer = Cursor.Position.Y - CursorPoint.Y
            NewValue += Me.Height
            If NewValue > 50 Then
                Me.Height = NewValue
                CursorPoint.Y = Cursor.Position.Y
            End If
        Else
            If sender.PointToClient(Cursor.Position).X + 7 > Me.Width Then '右边缘判断
                If CType(sender.Cursor, Windows.Forms.Cursor) <> Cursors.SizeAll Then
                    OldCursor = CType(sender.Cursor, Windows.Forms.Cursor)
                    sender.Cursor = Cursors.SizeAll
                End If
            ElseIf sender.PointToClient(Cursor.Position).y + 47 > Me.Height Then '下边缘判断
                If CType(sender.Cursor, Windows.Forms.Cursor) <> Cursors.SizeAll Then
                    OldCursor = CType(sender.Cursor, Windows.Forms.Cursor)
                    sender.Cursor = Cursors.SizeAll
                End If
            Else
                If CType(sender.Cursor, Windows.Forms.Cursor) = Cursors.SizeAll Or CType(sender.Cursor, Windows.Forms.Cursor) = Cursors.SizeWE Or CType(sender.Cursor, Windows.Forms.Cursor) = Cursors.SizeNS Then sender.Cursor = OldCursor
            End If
        End If
    End Sub

    ''' <summary>
    ''' A press in the SizeAll zone fixes the resize direction by which edge is near. A left press
    ''' also records the form size, so MouseUp can redraw after any size change made during the
    ''' press.
    ''' </summary>
    Private Sub RichTextBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_Plot.MouseDown
        If CType(sender.Cursor, Windows.Forms.Cursor) = Cursors.SizeAll Then
            If sender.PointToClient(Cursor.Position).X + 7 > Me.Width Then '右边缘判断
                sender.Cursor = Cursors.SizeWE
            Else
                sender.Cursor = Cursors.SizeNS
            End If
            CursorPoint = Cursor.Position
            OldPoint = CursorPoint
            IsClose = True
        End If
        If e.Button = Windows.Forms.MouseButtons.Left Then
            PMove.X = Me.Width
            PMove.Y = Me.Height
        Else
            PMove.X = 0
        End If
    End Sub

    ''' <summary>
    ''' A finished edge drag redraws only if the cursor moved. A left-button release redraws if the
    ''' form size changed since the press, so the chart fits the new picture-box size.
    ''' </summary>
    Private Sub RichTextBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_Plot.MouseUp
        If CType(sender.Cursor, Windows.Forms.Cursor) = Cursors.SizeNS Or CType(sender.Cursor, Windows.Forms.Cursor) = Cursors.SizeWE Then
            IsClose = False
            '发生改变
            If OldPoint <> CursorPoint Then
                Plot()
            End If
            sender.Cursor = Cursors.SizeAll
        End If
        If PMove.X <> 0 Then
            If PMove.X <> Me.Width Or PMove.Y <> Me.Height Then
                Plot()
            End If
        End If
    End Sub

    Private Sub PictureBox_Plot_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox_Plot.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Axis_Y_Position is the x value at which the vertical axis crosses, hence the x prompt;
    ''' 设置ToolStripMenuItem does the same for the horizontal axis with a y value.
    ''' </summary>
    Private Sub 设置ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 设置ToolStripMenuItem1.Click
        SetPosition("设置X轴的值", 默认ToolStripMenuItem1, Me.Axis_Y_Position, Axis_Y_PositionIsDefault)
    End Sub

    ''' <summary>
    ''' Prompts for a number and stores it through ByRef in the given position field. It then takes
    ''' that axis off its default crossing and enables the matching 默认 item so the default can be
    ''' restored. An empty entry changes nothing; a non-number shows an error.
    ''' </summary>
    Private Sub SetPosition(ByVal dispcont As String, ByRef h As Object, ByRef a As Double, ByRef Ish As Boolean)
        Dim m As Boolean = TopMost
        TopMost = False
        Dim s As String = InputBox(dispcont, "设置值", a.ToString).Replace(" ", "")
        If s <> "" Then
            Dim tt As Double
            Try
                tt = CDbl(s)
            Catch ex As Exception
                MessageBox.Show("输入数据有误", "出错")
                TopMost = m
                Exit Sub
            End Try
            a = tt
            h.Enabled = True
            Ish = False
            Plot()
        End If
        TopMost = m
    End Sub

    Private Sub 设置ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 设置ToolStripMenuItem.Click
        SetPosition("设置Y轴的值", 默认ToolStripMenuItem, Me.Axis_X_Position, Axis_X_PositionIsDefault)
    End Sub

    ''' <summary>
    ''' Restores the default crossing at the first tick and disables this item until a position is
    ''' set again.
    ''' </summary>
    Private Sub 默认ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 默认ToolStripMenuItem1.Click
        Axis_Y_PositionIsDefault = True
        默认ToolStripMenuItem1.Enabled = False
        Plot()
    End Sub

    Private Sub 默认ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 默认ToolStripMenuItem.Click
        Axis_X_PositionIsDefault = True
        默认ToolStripMenuItem.Enabled = False
        Plot()
    End Sub

    ''' <summary>
    ''' Sets the background of the inner plot area only; the margins keep BackColorOut_Plot.
    ''' </summary>
    Private Sub 内景ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 内景ToolStripMenuItem.Click
        Dim s As New ColorDialog
        s.Color = BackColorIn_Plot
        If s.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BackColorIn_Plot = s.Color
            Plot()
        End If
    End Sub

    Private Sub 外景ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 外景ToolStripMenuItem.Click
        Dim s As New ColorDialog
        s.Color = BackColorOut_Plot
        If s.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BackColorOut_Plot = s.Color
            Plot()
        End If
    End Sub

    ''' <summary>
    ''' Sets both backgrounds to transparent, redrawing only if either was not transparent already.
    ''' </summary>
    Private Sub 透明ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 透明ToolStripMenuItem.Click
        If BackColorIn_Plot <> Color.Transparent Or BackColorOut_Plot <> Color.Transparent Then
            BackColorIn_Plot = Color.Transparent
            BackColorOut_Plot = Color.Transparent
            Plot()
        End If
    End Sub

    ''' <summary>
    ''' Applies one chosen colour to both the inner and outer backgrounds.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        Dim s As New ColorDialog
        s.Color = BackColorIn_Plot
        If s.ShowDialog() = Windows.Forms.DialogResult.OK Then
            BackColorIn_Plot = s.Color
            BackColorOut_Plot = s.Color
            Plot()
        End If
    End Sub


End Class
