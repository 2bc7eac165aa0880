''' <summary>
''' Renders x/y/z data sets as a rotatable 3D view in a picture box, either as curves with point
''' markers or as surfaces made of cloud fill, grid and contour lines, with a legend, a title and a
''' per-object context menu. Load sizes the per-object arrays and finds the z range, then runs
''' GetMaxMin, GetDrawData and Plot3D in that order. The ranges feed the normalization, which
''' produces the projected Draw_X/Draw_Y and their extents, which Plot3D reads. Handlers change
''' state and call Plot3D, running GetDrawData first when the angles or zoom change. DrawType is
''' zero or negative for curves; for positive values the odd bit means cloud, 2 means grid and 4
''' means contours.
''' </summary>
Public Class FormPlot3D

    ''' <summary>
    ''' Inputs set by the caller before Load, one Matrix per object for each axis, all with matching
    ''' shapes. Here m is the row count and the column count is K1.Length \ m.
    ''' </summary>
    Public Matrix_X(0) As Matrix, Matrix_Y(0) As Matrix, Matrix_Z(0) As Matrix
    ''' <summary>
    ''' Draw_X/Draw_Y hold each object's projected screen coordinates in the input's shape, but
    ''' their m is the last row index, as Load sets it. Contour_Z holds contour levels in row 0 and
    ''' pen color values in row 1.
    ''' </summary>
    Private Draw_X(0) As Matrix, Draw_Y(0) As Matrix, Contour_Z(0) As Matrix
    ''' <summary>
    ''' Scratch references shared by several methods. GetDrawData leaves them on object 0, which the
    ''' implicit branch of Plot3D reads. The curve and surface branch repoints them per object, and
    ''' it also borrows P_Matrix_X to hold contour levels.
    ''' </summary>
    Private P_Matrix_X As Matrix, P_matrix_Y As Matrix, P_matrix_Z As Matrix, P_Draw_X As Matrix, P_Draw_Y As Matrix
    '绘图参数
    Private Look1 As Double, Look2 As Double, Lookw As Double
    ''' <summary>
    ''' Extents of the projected points across all objects. After GetDrawData, Max_X and Max_Y hold
    ''' the width and height of that range, never 0, not the maxima.
    ''' </summary>
    Private Max_X As Double, Min_X As Double, Max_Y As Double, Min_Y As Double, Max_Z As Double, Min_Z As Double
    ''' <summary>
    ''' Color factors 255/(4·Max_Z) and 255/(4·Min_Z), so a cell's four summed corner z values times
    ''' the matching factor stay within 0..255 for GetColor. Example: Max_Z 10 gives 6.375, and four
    ''' corners at 10 sum to 40, which gives 255.
    ''' </summary>
    Private Min_ZZ As Double, Max_ZZ As Double
    ''' <summary>
    ''' Data ranges over all objects, filled by GetMaxMin. The Max fields end up holding max − min,
    ''' which GetDrawData uses to map each axis onto 0..1.
    ''' </summary>
    Private MaxX0 As Double, MinX0 As Double, MaxY0 As Double, MinY0 As Double, MaxZ0 As Double, MinZ0 As Double
    ''' <summary>
    ''' Pixels per projected unit, recomputed on each Plot3D from the inner bitmap size less 20
    ''' pixels of padding.
    ''' </summary>
    Private Scale_X As Double, Scale_Y As Double
    '绘制数据
    Public DrawType(0) As Integer
    ''' <summary>
    ''' 0 means no marker, 1 to 9 are marker shapes, and 10 marks every point.
    ''' </summary>
    Public DrawCurvePointType(0) As Integer
    ''' <summary>
    ''' DrawObjNameLength is the legend width in pixels (40 plus the widest object name) and is
    ''' taken off the plot width. The font handler updates TitleHeight, but Plot3D measures the
    ''' title font itself.
    ''' </summary>
    Public DrawObjNameLength As Integer, TitleHeight As Integer
    ''' <summary>
    ''' Screen position of the last rotation step. MouseUp sets X to -1 so the next drag move
    ''' reseeds the position instead of jumping.
    ''' </summary>
    Public MouseRotate_X As Integer, MouseRotate_Y As Integer
    ''' <summary>
    ''' IsCloseNo gates redraws in Resize: MouseDown and closing clear it, and MouseUp sets it. With
    ''' DrawIsExtrude True, x and y scale independently to fill the plot; with False, both use one
    ''' scale.
    ''' </summary>
    Public DrawCurveIsHide(0) As Boolean, DrawCurveIsCurve(0) As Boolean, IsMouseRotate As Boolean, IsCloseNo As Boolean, DrawIsExtrude As Boolean
    ''' <summary>
    ''' Per-object pens, created in Load. The curve pen width also sets the legend line and the
    ''' marker sizes.
    ''' </summary>
    Public DrawCurvePen(0) As Pen, DrawGridPen(0) As Pen
    Public DrawObjName(0) As String, DrawTitle As String
    Public DrawObjFont(0) As Font, DrawTitleFont As Font
    ''' <summary>
    ''' Per-object cloud color scheme flag passed to GetColor and toggled by the 方案 item.
    ''' </summary>
    Public DrawColorType(0) As Boolean
    ''' <summary>
    ''' DrawObjColor is the legend swatch brush used in surface mode. SetObjColor picks it again
    ''' whenever DrawType changes.
    ''' </summary>
    Public DrawObjColor(0) As Brush, DrawCurvePointColor(0) As Brush, DrawTitleColor As Brush
    ''' <summary>
    ''' DrawBackColor clears the inner plot bitmap; DrawBackColor2 clears the outer bitmap that
    ''' holds the legend and title.
    ''' </summary>
    Private DrawBackColor As Color = Color.White, DrawBackColor2 As Color = Color.White
    '隐函数
    Public IsPlotImplicit As Boolean
    'MOUSE
    Private OldCursor As Cursor, CursorPoint As Point, OldPoint As Point

    '等高线计算函数
    Private Sub GetContour(ByVal Number_ As Integer, ByRef P_Z As Matrix, ByRef P_Contour_Z As Matrix)
        ' Reads source z values from P_Contour_Z and writes levels into P_Z. Number_ equal slices
        ' of the z range give Number_ - 1 interior levels in row 0, with m set to the last column
        ' index. Row 1 holds pen color values rising in equal steps from 0. Example: z from 0 to
        ' 12 with Number_ 6 gives batch 2, levels 2, 4, 6, 8, 10 and colors 0, 51, 102, 153, 204.
        Dim i As Integer, j As Integer
        Dim Tmin As Double, Tmax As Double
        Dim batch As Double, colorValue As Integer
        Tmin = P_Contour_Z.K1(0, 0)
        Tmax = Tmin
        ' Source matrices keep the row count in m, so the last column index is Length \ m - 1.
        i = P_Contour_Z.m - 1 : j = P_Contour_Z.K1.Length \ P_Contour_Z.m - 1
        For p = 0 To i
            For q = 0 To j
                If P_Contour_Z.K1(p, q) > Tmax Then
                    Tmax = P_Contour_Z.K1(p, q)
                ElseIf P_Contour_Z.K1(p, q) < Tmin Then
                    Tmin = P_Contour_Z.K1(p, q)
                End If
            Next
        Next
        ' The slice height is taken before Number_ is reduced, so levels fall strictly inside the
        ' range and neither extreme gets a line. With the minimum Number_ of 2 there is one level,
        ' at the midpoint.
        batch = (Tmax - Tmin) / Number_
        Number_ = Number_ - 2
        ' m stores the last column index. DrawContour loops up to it, and ContoursNumber shows m +
        ' 2 as the current slice count.
        P_Z.m = Number_
        ReDim P_Z.K1(1, Number_)
        Tmax = Tmax - Tmin
        ' The color step spreads the levels over 0..255. DrawContour turns a value cv into red 255
        ' - cv, green 50, blue cv, so low levels lean red and high levels lean blue.
        j = 255 \ (Number_ + 1)
        colorValue = 0
        For i = 0 To Number_
            Tmin = Tmin + batch
            P_Z.K1(0, i) = Tmin
            P_Z.K1(1, i) = colorValue
            colorValue = colorValue + j
        Next
    End Sub

    '计算观察位置坐标
    Private Function GetLookPosition(ByVal frontz As Double, ByVal topz As Double) As Double(,)
        ' Builds a view matrix from an elevation (frontz) and an azimuth (topz) given in degrees.
        ' Row 0 turns x and y about the z axis to give screen x. Row 1 tilts by the elevation to
        ' give screen y, with z weighted by cos(elevation). Example: azimuth 135 and elevation -30
        ' map (1,0,0) to about (-0.707, 0.354) and (0,0,1) to (0, 0.866).
        Dim t(3, 3) As Double, t1 As Double, t2 As Double, t3 As Double, t4 As Double
        frontz = frontz * Math.PI / 180
        topz = topz * Math.PI / 180
        t1 = Math.Sin(frontz) : t2 = Math.Cos(frontz)
        t3 = Math.Sin(topz) : t4 = Math.Cos(topz)
        t(0, 0) = t4 : t(0, 1) = t3
        t(1, 0) = -t1 * t3 : t(1, 1) = t1 * t4 : t(1, 2) = t2
        t(2, 0) = t2 * t3 : t(2, 1) = -t2 * t4 : t(2, 2) = t1
        t(3, 3) = 1
        Return t
    End Function

    '行列乘法
    Private Function Mul(ByVal k(,) As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal w As Double) As Double()
        ' Multiplies only the first two rows of k by the point (x1, y1, z1, w) and returns the two
        ' screen coordinates. Depth is dropped and nothing sorts by it, so draw order alone
        ' decides what covers what.
        Dim t(1) As Double
        t(0) = k(0, 0) * x1 + k(0, 1) * y1 + k(0, 2) * z1 + k(0, 3) * w
        t(1) = k(1, 0) * x1 + k(1, 1) * y1 + k(1, 2) * z1 + k(1, 3) * w
        Return t
    End Function

    '获取绘制所需数据
    Private Sub GetDrawData()
        ' Projects every object to 2D. Each coordinate is first mapped onto 0..1 with the
        ' GetMaxMin ranges, so the data becomes a unit cube whatever its units, then passed
        ' through the view matrix. The extents Plot3D scales by are gathered last. Must run after
        ' GetMaxMin and after Load allocates Draw_X/Draw_Y, and again whenever Look1, Look2 or
        ' Lookw change.
        Dim i As Integer, j As Integer, k As Integer, p As Integer
        Dim v, v2, v3 As Double
        Dim LookK(,) As Double
        Dim t() As Double
        LookK = GetLookPosition(Look1, Look2)
        ReDim t(1)
        '获取变换后数据
        k = Matrix_X.Length
        While k > 0
            k = k - 1
            P_Matrix_X = Matrix_X(k) : P_matrix_Y = Matrix_Y(k) : P_matrix_Z = Matrix_Z(k)
            P_Draw_X = Draw_X(k) : P_Draw_Y = Draw_Y(k)
            i = P_Matrix_X.m - 1
            j = P_Matrix_X.K1.Length \ P_Matrix_X.m - 1
            For p = 0 To i
                For q = 0 To j
                    ' A zero range means the axis is constant, so the raw value is kept instead of
                    ' dividing by zero. Example: x from 2 to 6 gives MinX0 2 and MaxX0 4, so x = 5
                    ' becomes 0.75.
                    If Not MaxX0 = 0 Then
                        v = (P_Matrix_X.K1(p, q) - MinX0) / MaxX0
                    Else
                        v = P_Matrix_X.K1(p, q)
                    End If
                    If Not MaxY0 = 0 Then
                        v2 = (P_matrix_Y.K1(p, q) - MinY0) / MaxY0
                    Else
                        v2 = P_matrix_Y.K1(p, q)
                    End If
                    If Not MaxZ0 = 0 Then
                        v3 = (P_matrix_Z.K1(p, q) - MinZ0) / MaxZ0
                    Else
                        v3 = P_matrix_Z.K1(p, q)
                    End If
                    t = Mul(LookK, v, v2, v3, Lookw)
                    P_Draw_X.K1(p, q) = t(0)
                    P_Draw_Y.K1(p, q) = t(1)
                Next
            Next
        End While
        '获取最大最小值
        Max_X = P_Draw_X.K1(0, 0) : Min_X = Max_X
        Max_Y = P_Draw_Y.K1(0, 0) : Min_Y = Max_Y
        k = Matrix_X.Length
        While k > 0
            k = k - 1
            P_Draw_X = Draw_X(k) : P_Draw_Y = Draw_Y(k)
            ' Draw matrices store the last row index in m, so this loop runs to m inclusive and
            ' the column count divides by m + 1.
            i = P_Draw_X.m
            j = P_Draw_Y.K1.Length \ (i + 1) - 1
            For p = 0 To i
                For q = 0 To j
                    v = P_Draw_X.K1(p, q)
                    If v > Max_X Then
                        Max_X = v
                    ElseIf v < Min_X Then
                        Min_X = v
                    End If
                    v = P_Draw_Y.K1(p, q)
                    If v > Max_Y Then
                        Max_Y = v
                    ElseIf v < Min_Y Then
                        Min_Y = v
                    End If
                Next
            Next
        End While
        '计算缩放比
        Max_X = Max_X - Min_X : Max_Y = Max_Y - Min_Y
        ' A zero width or height, such as a single point or a line seen end on, becomes 1 so the
        ' scale division in Plot3D stays finite.
        If Max_X = 0 Then Max_X = 1
        If Max_Y = 0 Then Max_Y = 1
    End Sub

    '绘图
    Private Sub Plot3D()
        ' Composes the picture in two bitmaps. Data goes onto an inner bitmap sized to leave a
        ' 10-pixel margin, the title band and the legend column. That bitmap is drawn onto the
        ' outer bitmap, which also gets the legend and title and then replaces the picture box
        ' image. Objects are drawn from the last index down, so object 0 ends on top and the
        ' legend lists the last object first.
        Dim p As New Point, p2(3) As Point
        Dim c As Integer, c2 As Integer, c3 As Integer, c4 As Integer, c5 As Integer, c6 As Integer
        Dim Plot3DBMP As Bitmap, Plot3DPicture As Bitmap
        Dim pg As Graphics, pg2 As Graphics
        Dim scale As Double
        Dim M1(0, 0) As Point, M2(0) As Point
        Dim g1, g2, g3, g4 As Integer
        '获取数据
        Plot3DBMP = New Bitmap(PictureBox_3D.Width, PictureBox_3D.Height)
        pg = Graphics.FromImage(Plot3DBMP)
        pg.Clear(DrawBackColor2)
        ' c2 is the title band height (one line of the title font plus 10) and also the y where
        ' the first legend entry starts. c and c4 are the inner bitmap's height and width.
        c2 = pg.MeasureString("s", DrawTitleFont).Height + 10
        c = PictureBox_3D.Height - 10 - c2
        c4 = PictureBox_3D.Width - 20 - DrawObjNameLength
        Plot3DPicture = New Bitmap(c4, c)
        pg2 = Graphics.FromImage(Plot3DPicture)
        pg2.Clear(DrawBackColor)
        pg2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        '确定参数
        c5 = c4 + 11
        g3 = Matrix_X.Length
        ' Each scale leaves 10 pixels of padding on both sides, so x maps to 10 + (x - Min_X) *
        ' Scale_X, and y is flipped so larger values go up. Example: width 400 and Max_X 2 give
        ' 190, so Min_X lands at 10 and Min_X + 2 at 390.
        Scale_X = (c4 - 20) / Max_X
        Scale_Y = (c - 20) / Max_Y
        ' In the plain mode both axes take the smaller scale, so the projected shape keeps its
        ' proportions.
        If DrawIsExtrude = False Then
            If Scale_X > Scale_Y Then
                Scale_X = Scale_Y
            Else
                Scale_Y = Scale_X
            End If
        End If
        '绘图
        '显示图象
        If IsPlotImplicit Then
            Dim tg As Boolean, tg2 As Boolean
            ' An odd DrawType means fill. Removing that bit leaves 2 when the outline is wanted.
            If DrawType(0) Mod 2 = 1 Then
                tg = True
                g1 = DrawType(0) - 1
            Else
                g1 = DrawType(0)
            End If
            If g1 = 2 Then tg2 = True
            ' Reads P_Draw_X and P_matrix_Z as GetDrawData left them, on object 0.
            g3 = P_Draw_X.K1.Length - 1
            g1 = 0
            ReDim p2(2)
            Dim cgrid As Pen = DrawGridPen(0)
            While g1 <= g3
                scale = 0
                g2 = 0
                Do
                    ' This sums three z values, so with the four-corner factors Max_ZZ and Min_ZZ
                    ' a triangle reaches at most three quarters of the full color value.
                    scale += P_matrix_Z.K1(0, g1)
                    p2(g2).X = 10 + (P_Draw_X.K1(0, g1) - Min_X) * Scale_X
                    p2(g2).Y = c - 10 - (P_Draw_Y.K1(0, g1) - Min_Y) * Scale_Y
                    g1 += 1
                    g2 += 1
                Loop While Not g2 > 2
                If tg Then
                    ' Negative sums use Min_ZZ, which is itself negative, so the product passed to
                    ' GetColor is positive.
                    If scale < 0 Then
                        pg2.FillPolygon(GetColor(scale * Min_ZZ, False, DrawColorType(0)), p2)
                    Else
                        pg2.FillPolygon(GetColor(scale * Max_ZZ, True, DrawColorType(0)), p2)
                    End If
                End If
                If tg2 Then pg2.DrawPolygon(cgrid, p2)
            End While
        Else
            '显示函数面板
            While g3 > 0
                g3 -= 1
                ' Legend entry: the name sits 38 pixels right of the column start. To its left is
                ' a 36-pixel line sample with the object's marker at its middle in curve mode, or
                ' a filled swatch in surface mode.
                pg.DrawString(DrawObjName(g3), DrawObjFont(g3), DrawObjColor(g3), c5 + 38, c2)
                g1 = pg.MeasureString("s", DrawObjFont(g3)).Height
                If DrawType(g3) <= 0 Then
                    '显示曲线
                    p.Y = c2 + g1 \ 2
                    pg.DrawLine(DrawCurvePen(g3), c5 + 36, p.Y, c5, p.Y)
                    If DrawCurvePointType(g3) Then
                        p.X = c5 + 18
                        ' Code 10 marks every point on the plot, but its legend sample is the
                        ' circle.
                        If DrawCurvePointType(g3) = 1 Or DrawCurvePointType(g3) > 9 Then
                            ' Marker sizes grow with the curve pen width: circles and squares use
                            ' 5 + width, plus and cross arms width + 2, and diamonds and triangles
                            ' 8 + width.
                            g2 = 5 + DrawCurvePen(g3).Width
                            g4 = g2 \ 2
                            pg.FillEllipse(DrawCurvePointColor(g3), p.X - g4, p.Y - g4, g2, g2)
                        ElseIf DrawCurvePointType(g3) = 2 Then
                            Dim cgrid As New Pen(DrawCurvePointColor(g3), DrawCurvePen(g3).Width)
                            g2 = DrawCurvePen(g3).Width + 2
                            p2(0).X = p.X - g2 : p2(0).Y = p.Y : p2(1).X = p.X + g2 : p2(1).Y = p.Y : pg.DrawLine(cgrid, p2(0), p2(1))
                            p2(0).X = p.X : p2(0).Y = p.Y - g2 : p2(1).X = p.X : p2(1).Y = p.Y + g2 : pg.DrawLine(cgrid, p2(0), p2(1))
                        ElseIf DrawCurvePointType(g3) = 3 Then
                            Dim cgrid As New Pen(DrawCurvePointColor(g3), DrawCurvePen(g3).Width)
                            g2 = DrawCurvePen(g3).Width + 2
                            p2(0).X = p.X - g2 : p2(0).Y = p.Y - g2 : p2(1).X = p.X + g2 : p2(1).Y = p.Y + g2 : pg.DrawLine(cgrid, p2(0), p2(1))
                            p2(0).Y = p2(1).Y : p2(1).Y = p.Y - g2 : pg.DrawLine(cgrid, p2(0), p2(1))
                        ElseIf DrawCurvePointType(g3) = 4 Then
                            g2 = 5 + DrawCurvePen(g3).Width
                            g4 = g2 \ 2
                            pg.FillRectangle(DrawCurvePointColor(g3), p.X - g4, p.Y - g4, g2, g2)
                        ElseIf DrawCurvePointType(g3) = 5 Then
                            g2 = 8 + DrawCurvePen(g3).Width
                            g4 = g2 \ 2
                            ReDim p2(3)
                            ' Diamond from four points: left, below, right and above the centre,
                            ' with screen y growing downward.
                            p2(0).X = p.X - g4 : p2(0).Y = p.Y : p2(1).X = p.X : p2(1).Y = p2(0).Y + g4 : p2(2).X = p.X + g4 : p2(2).Y = p2(0).Y : p2(3).X = p2(1).X : p2(3).Y = p2(2).Y - g4
                            pg.FillPolygon(DrawCurvePointColor(g3), p2)
                        ElseIf DrawCurvePointType(g3) = 6 Then
                            g2 = 8 + DrawCurvePen(g3).Width
                            g4 = g2 \ 2
                            ReDim p2(2)
                            ' Upward triangle with its base at y + g4 and its apex at y - g4.
                            ' Codes 8, 9 and 7 below give right, down and left.
                            p2(0).X = p.X - g4 : p2(0).Y = p.Y + g4 : p2(1).X = p.X + g4 : p2(1).Y = p2(0).Y : p2(2).X = p.X : p2(2).Y = p.Y - g4
                            pg.FillPolygon(DrawCurvePointColor(g3), p2)
                        ElseIf DrawCurvePointType(g3) = 8 Then
                            g2 = 8 + DrawCurvePen(g3).Width
                            g4 = g2 \ 2
                            ReDim p2(2)
                            p2(0).X = p.X - g4 : p2(0).Y = p.Y - g4 : p2(1).X = p2(0).X : p2(1).Y = p.Y + g4 : p2(2).X = p.X + g4 : p2(2).Y = p.Y
                            pg.FillPolygon(DrawCurvePointColor(g3), p2)
                        ElseIf DrawCurvePointType(g3) = 9 Then
                            g2 = 8 + DrawCurvePen(g3).Width
                            g4 = g2 \ 2
                            ReDim p2(2)
                            p2(0).X = p.X - g4 : p2(0).Y = p.Y - g4 : p2(1).X = p.X + g4 : p2(1).Y = p2(0).Y : p2(2).X = p.X : p2(2).Y = p.Y + g4
                            pg.FillPolygon(DrawCurvePointColor(g3), p2)
                        ElseIf DrawCurvePointType(g3) = 7 Then
                            g2 = 8 + DrawCurvePen(g3).Width
                            g4 = g2 \ 2
                            ReDim p2(2)
                            p2(0).X = p.X - g4 : p2(0).Y = p.Y : p2(1).X = p.X + g4 : p2(1).Y = p.Y + g4 : p2(2).X = p2(1).X : p2(2).Y = p.Y - g4
                            pg.FillPolygon(DrawCurvePointColor(g3), p2)
                        End If
                    End If
                Else
                    pg.FillRectangle(DrawObjColor(g3), c5, c2 + 2, 36, g1 - 2)
                End If
                ' Moves the next legend entry down by this font's line height.
                c2 = c2 + g1
                P_Draw_X = Draw_X(g3) : P_Draw_Y = Draw_Y(g3)
                c3 = P_Draw_X.m
                ' Draw matrices keep the last row index in m, so c3 is the last row and c6 the
                ' last column.
                c6 = P_Draw_X.K1.Length \ (c3 + 1) - 1
                If DrawType(g3) <= 0 Then
                    ' Curve mode flattens the grid row by row into one point list. The line runs
                    ' along each row and jumps from a row's end to the next row's start.
                    g2 = P_Draw_X.K1.Length - 1
                    ReDim M2(g2)
                    g2 = 0
                    g1 = 0
                    While g1 <= c3
                        g4 = 0
                        While g4 <= c6
                            M2(g2).X = 10 + (P_Draw_X.K1(g1, g4) - Min_X) * Scale_X
                            M2(g2).Y = c - 10 - (P_Draw_Y.K1(g1, g4) - Min_Y) * Scale_Y
                            g2 += 1
                            g4 += 1
                        End While
                        g1 += 1
                    End While
                    If Not DrawCurveIsHide(g3) Then
                        If DrawCurveIsCurve(g3) Then
                            ' DrawCurve draws a smooth spline through the points. DrawLines
                            ' joins them with straight lines.
                            pg2.DrawCurve(DrawCurvePen(g3), M2)
                        Else
                            pg2.DrawLines(DrawCurvePen(g3), M2)
                        End If
                    End If
                    '显示数据点
                    If DrawCurvePointType(g3) = 0 Then Continue While
                    g2 = M2.Length
                    ' Markers are thinned: one is drawn only where a point lies more than pen
                    ' width + 16 pixels (|dx| + |dy|) from the last marked point. The start sits
                    ' g4 + 4 pixels left of the first point, so that point always qualifies.
                    ' Example: width 2 gives 18, so points 10 pixels apart get a marker on every
                    ' second point.
                    g4 = DrawCurvePen(g3).Width + 16
                    p.X = M2(0).X - g4 - 4 : p.Y = M2(0).Y
                    g1 = 0
                    If DrawCurvePointType(g3) = 1 Then
                        c3 = 5 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                pg2.FillEllipse(DrawCurvePointColor(g3), p.X - c6, p.Y - c6, c3, c3)
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 2 Then
                        Dim cgrid As New Pen(DrawCurvePointColor(g3), DrawCurvePen(g3).Width)
                        c3 = DrawCurvePen(g3).Width + 2
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                p2(0).X = p.X - c3 : p2(0).Y = p.Y : p2(1).X = p.X + c3 : p2(1).Y = p.Y : pg2.DrawLine(cgrid, p2(0), p2(1))
                                p2(0).X = p.X : p2(0).Y = p.Y - c3 : p2(1).X = p.X : p2(1).Y = p.Y + c3 : pg2.DrawLine(cgrid, p2(0), p2(1))
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 3 Then
                        Dim cgrid As New Pen(DrawCurvePointColor(g3), DrawCurvePen(g3).Width)
                        c3 = DrawCurvePen(g3).Width + 2
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                p2(0).X = p.X - c3 : p2(0).Y = p.Y - c3 : p2(1).X = p.X + c3 : p2(1).Y = p.Y + c3 : pg2.DrawLine(cgrid, p2(0), p2(1))
                                p2(0).Y = p2(1).Y : p2(1).Y = p.Y - c3 : pg2.DrawLine(cgrid, p2(0), p2(1))
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 4 Then
                        c3 = 5 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                pg2.FillRectangle(DrawCurvePointColor(g3), p.X - c6, p.Y - c6, c3, c3)
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 5 Then
                        c3 = 8 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        ReDim p2(3)
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                p2(0).X = p.X - c6 : p2(0).Y = p.Y : p2(1).X = p.X : p2(1).Y = p2(0).Y + c6 : p2(2).X = p.X + c6 : p2(2).Y = p2(0).Y : p2(3).X = p2(1).X : p2(3).Y = p2(2).Y - c6
                                pg2.FillPolygon(DrawCurvePointColor(g3), p2)
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 6 Then
                        c3 = 8 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        ReDim p2(2)
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                p2(0).X = p.X - c6 : p2(0).Y = p.Y + c6 : p2(1).X = p.X + c6 : p2(1).Y = p2(0).Y : p2(2).X = p.X : p2(2).Y = p.Y - c6
                                pg2.FillPolygon(DrawCurvePointColor(g3), p2)
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 8 Then
                        c3 = 8 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        ReDim p2(2)
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                p2(0).X = p.X - c6 : p2(0).Y = p.Y - c6 : p2(1).X = p2(0).X : p2(1).Y = p.Y + c6 : p2(2).X = p.X + c6 : p2(2).Y = p.Y
                                pg2.FillPolygon(DrawCurvePointColor(g3), p2)
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 9 Then
                        c3 = 8 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        ReDim p2(2)
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                p2(0).X = p.X - c6 : p2(0).Y = p.Y - c6 : p2(1).X = p.X + c6 : p2(1).Y = p2(0).Y : p2(2).X = p.X : p2(2).Y = p.Y + c6
                                pg2.FillPolygon(DrawCurvePointColor(g3), p2)
                            End If
                            g1 += 1
                        End While
                    ElseIf DrawCurvePointType(g3) = 7 Then
                        c3 = 8 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        ReDim p2(2)
                        While g1 < g2
                            If (Math.Abs(M2(g1).X - p.X) + Math.Abs(M2(g1).Y - p.Y)) > g4 Then
                                p.X = M2(g1).X : p.Y = M2(g1).Y
                                p2(0).X = p.X - c6 : p2(0).Y = p.Y : p2(1).X = p.X + c6 : p2(1).Y = p.Y + c6 : p2(2).X = p2(1).X : p2(2).Y = p.Y - c6
                                pg2.FillPolygon(DrawCurvePointColor(g3), p2)
                            End If
                            g1 += 1
                        End While
                    Else
                        ' Code 10, and any other code not matched above, draws a circle on every
                        ' point with no thinning.
                        c3 = 5 + DrawCurvePen(g3).Width
                        c6 = c3 \ 2
                        While g1 < g2
                            pg2.FillEllipse(DrawCurvePointColor(g3), M2(g1).X - c6, M2(g1).Y - c6, c3, c3)
                            g1 += 1
                        End While
                    End If
                Else
                    '显示图面
                    ReDim M1(c3, c6)
                    g2 = 0
                    While g2 <= c3
                        g4 = 0
                        While g4 <= c6
                            M1(g2, g4).X = 10 + (P_Draw_X.K1(g2, g4) - Min_X) * Scale_X
                            M1(g2, g4).Y = c - 10 - (P_Draw_Y.K1(g2, g4) - Min_Y) * Scale_Y
                            g4 += 1
                        End While
                        g2 += 1
                    End While
                    '云图
                    g4 = DrawType(g3)
                    ' The odd bit means cloud fill. It is stripped from g4 so the grid and contour
                    ' tests below see only 0, 2, 4 or 6. The fill runs first, so grid and contour
                    ' lines land on top of it.
                    If g4 Mod 2 = 1 Then
                        ReDim M2(3)
                        g4 -= 1 : P_matrix_Z = Matrix_Z(g3)
                        g1 = 0
                        While g1 <= c3 - 1
                            g2 = 0
                            While g2 <= c6 - 1
                                M2(0) = M1(g1, g2)
                                M2(1) = M1(g1, g2 + 1)
                                M2(2) = M1(g1 + 1, g2 + 1)
                                M2(3) = M1(g1 + 1, g2)
                                ' A cell's color comes from the sum of its four corner z values,
                                ' scaled by Max_ZZ or Min_ZZ into 0..255.
                                scale = P_matrix_Z.K1(g1, g2) + P_matrix_Z.K1(g1, g2 + 1) + P_matrix_Z.K1(g1 + 1, g2) + P_matrix_Z.K1(g1 + 1, g2 + 1)
                                If scale < 0 Then
                                    pg2.FillPolygon(GetColor(scale * Min_ZZ, False, DrawColorType(g3)), M2)
                                Else
                                    pg2.FillPolygon(GetColor(scale * Max_ZZ, True, DrawColorType(g3)), M2)
                                End If
                                g2 += 1
                            End While
                            g1 += 1
                        End While
                    End If
                    '显示网格
                    If g4 = 2 Or g4 = 6 Then
                        Dim cgrid As Pen = DrawGridPen(g3)
                        g1 = 0
                        While g1 <= c3
                            g2 = 0
                            While g2 <= c6 - 1
                                pg2.DrawLine(cgrid, M1(g1, g2), M1(g1, g2 + 1))
                                g2 += 1
                            End While
                            g1 += 1
                        End While
                        g2 = 0
                        While g2 <= c6
                            g1 = 0
                            While g1 <= c3 - 1
                                pg2.DrawLine(cgrid, M1(g1, g2), M1(g1 + 1, g2))
                                g1 += 1
                            End While
                            g2 += 1
                        End While
                    End If
                    If g4 = 4 Or g4 = 6 Then
                        '显示等高线
                        P_matrix_Z = Matrix_Z(g3)
                        P_Matrix_X = Contour_Z(g3)
                        g1 = 0
                        While g1 <= c3 - 1
                            g2 = 0
                            While g2 <= c6 - 1
                                ' Each cell is split along its diagonal from (g1, g2) to (g1 + 1,
                                ' g2 + 1) into two triangles, and contours are traced by linear
                                ' interpolation within each triangle.
                                DrawContour(M1(g1, g2).X, M1(g1, g2).Y, P_matrix_Z.K1(g1, g2), M1(g1, g2 + 1).X, M1(g1, g2 + 1).Y, P_matrix_Z.K1(g1, g2 + 1), M1(g1 + 1, g2 + 1).X, M1(g1 + 1, g2 + 1).Y, P_matrix_Z.K1(g1 + 1, g2 + 1), P_Matrix_X, pg2)
                                DrawContour(M1(g1, g2).X, M1(g1, g2).Y, P_matrix_Z.K1(g1, g2), M1(g1 + 1, g2 + 1).X, M1(g1 + 1, g2 + 1).Y, P_matrix_Z.K1(g1 + 1, g2 + 1), M1(g1 + 1, g2).X, M1(g1 + 1, g2).Y, P_matrix_Z.K1(g1 + 1, g2), P_Matrix_X, pg2)
                                g2 += 1
                            End While
                            g1 += 1
                        End While
                    End If
                End If
            End While
        End If
        '显示标题
        pg.DrawImage(Plot3DPicture, 10, Plot3DBMP.Height - 10 - c, c4, c)
        ' An empty title draws nothing. Otherwise the title is centred horizontally about x = c4 \
        ' 2 + 25 at the top of the band.
        If DrawTitle = "" Then
        Else
            c3 = c4 \ 2 + 25
            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            pg.DrawString(DrawTitle, DrawTitleFont, DrawTitleColor, c3, 2, sf)
        End If
        '显示结果
        pg2.Dispose()
        Plot3DPicture.Dispose()
        pg.Dispose()
        ' The old image is disposed only after the new one is assigned, so the picture box never
        ' holds a disposed image.
        Dim oldImage As Image = PictureBox_3D.Image
        PictureBox_3D.Image = Plot3DBMP
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    '画一个三角形,(x1,y1)和z1与z2和z3比较后最大的那个位置,(x2,y2)和z2与z1和z3之间比较小的数据,(x3,y3)和z3与z1和z2之间
    Private Sub DrawContour(ByVal x1 As Integer, ByVal y1 As Integer, ByVal z1 As Double, _
                            ByVal x2 As Integer, ByVal y2 As Integer, ByVal z2 As Double, _
                            ByVal x3 As Integer, ByVal y3 As Integer, ByVal z3 As Double, _
                            ByRef P_Contour As Matrix, ByRef g As Graphics)
        '判断等高线所在区域
        Dim j As Integer, k As Integer, l As Integer, top As Integer
        ' Draws the contour segments that cross one triangle. The vertices are first ordered by z
        ' into high (h, j, tz1), middle (i, k, tz2) and low (A, B, tz3). Each level between tz3
        ' and tz1 cuts the high-to-low edge once and one of the other two edges once, and a
        ' segment joins those two points.
        Dim p As Double
        Dim h, i As Integer, A, B, C, D, E, F, cv As Integer
        Dim tz1 As Double, tz2 As Double, tz3 As Double
        '获取数据
        If z1 > z2 Then
            h = x1 : j = y1 : tz1 = z1
            i = x2 : k = y2 : tz2 = z2
        Else
            h = x2 : j = y2 : tz1 = z2
            i = x1 : k = y1 : tz2 = z1
        End If
        If z3 > tz1 Then
            A = i : B = k : tz3 = tz2
            i = h : k = j : tz2 = tz1
            h = x3 : j = y3 : tz1 = z3
        ElseIf z3 < tz2 Then
            A = x3 : B = y3 : tz3 = z3
        Else
            A = i : B = k : tz3 = tz2
            i = x3 : k = y3 : tz2 = z3
        End If
        ' Skips a triangle wholly below the first level, wholly above the last level, or flat (tz1
        ' = tz3), which would also divide by zero below.
        If tz1 <= P_Contour.K1(0, 0) Or tz3 >= P_Contour.K1(0, P_Contour.m) Or tz1 = tz3 Then Exit Sub
        ' l becomes the first level at or above the lowest z, and top the last level at or below
        ' the highest z. Only the levels from l to top cross the triangle.
        l = 0
        While l <= P_Contour.m
            If tz3 <= P_Contour.K1(0, l) Then
                Exit While
            End If
            l += 1
        End While
        top = P_Contour.m
        While top >= 0
            If tz1 >= P_Contour.K1(0, top) Then
                Exit While
            End If
            top -= 1
        End While
        While l <= top
            ' p is a fraction between -1 and 0 that moves from the high vertex toward the low one.
            ' Example: tz1 10, tz3 0 and level 4 give p = -0.6, so C = 0.4·h + 0.6·A, the point
            ' 60% of the way down the edge.
            p = (P_Contour.K1(0, l) - tz1) / (tz1 - tz3)
            C = p * (h - A) + h
            D = p * (j - B) + j
            p = P_Contour.K1(0, l)
            ' Levels below the middle z cross the middle-to-low edge; other levels cross the
            ' high-to-middle edge.
            If tz2 > p Then
                p = (p - tz2) / (tz2 - tz3)
                E = p * (i - A) + i
                F = p * (k - B) + k
            Else
                p = (p - tz1) / (tz1 - tz2)
                E = p * (h - i) + h
                F = p * (j - k) + j
            End If
            ' cv from GetContour's row 1 picks the pen color: red 255 - cv, green 50, blue cv. The
            ' pen is disposed after each segment.
            cv = P_Contour.K1(1, l)
            Using cp As New Pen(Color.FromArgb(255 - cv, 50, cv))
                g.DrawLine(cp, C, D, E, F)
            End Using
            l += 1
        End While
    End Sub

    '获取颜色
    Private Function GetColor(ByVal z As Integer, ByVal IsOver0 As Boolean, ByRef ColorType As Boolean) As Brush
        ' z goes straight into a color channel, so it must stay within 0..255; Plot3D's factors
        ' keep it there. With ColorType set, positive values brighten red and negative values
        ' brighten blue. Otherwise only the blue channel moves: z 255 gives (255,0,1) when
        ' positive and (255,0,254) when negative, and z 0 gives about (255,0,128). Each call
        ' returns a new brush.
        If ColorType Then
            If IsOver0 Then
                Return New SolidBrush(Color.FromArgb(z, 22, 0))
            Else
                Return New SolidBrush(Color.FromArgb(0, 22, z))
            End If
        Else
            If IsOver0 Then
                Return New SolidBrush(Color.FromArgb(255, 0, 128 - z \ 2))
            Else
                Return New SolidBrush(Color.FromArgb(255, 0, 127 + z \ 2))
            End If
        End If
    End Function

    '响应WM_NCHITTEST消息
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' After the default handling, a hit test that lands in the client area (result 1,
        ' HTCLIENT) is reported as the caption (2, HTCAPTION), so the window can be dragged by its
        ' client area.
        MyBase.WndProc(m)
        If m.Msg = &H84 And m.Result = 1 Then '0x84是WM_NCHITTEST消息
            m.Result = 2
        End If
    End Sub

    '初始化
    Private Sub FormPlot3D_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '确定初始角度
        Look1 = -30
        ' Initial view is elevation -30 degrees and azimuth 135 degrees, with zoom 1.
        Look2 = 135
        Lookw = 1
        '确定缩放比例
        Dim c, c2, c3 As Integer, c4, c5 As Integer, r As Random, g As Graphics
        Dim Menu_Name, Menu1, Menu2, Menu3 As ToolStripMenuItem
        ' ReDim without Preserve gives fresh arrays sized to the object count, so values put into
        ' these arrays before Load are replaced. DrawType is not resized and keeps the caller's
        ' values. Max_Z and Min_Z start from object 0's first z and are widened over all objects
        ' below.
        c = Matrix_X.Length - 1
        P_matrix_Z = Matrix_Z(0)
        Max_Z = P_matrix_Z.K1(0, 0)
        Min_Z = Max_Z
        ReDim Draw_X(c)
        ReDim Draw_Y(c)
        ReDim DrawObjColor(c)
        ReDim DrawCurvePointColor(c)
        ReDim DrawObjFont(c)
        ReDim DrawCurvePen(c)
        ReDim DrawGridPen(c)
        ReDim DrawCurveIsHide(c)
        ReDim DrawCurveIsCurve(c)
        ReDim DrawObjName(c)
        ReDim DrawCurvePointType(c)
        ReDim Contour_Z(c)
        ReDim DrawColorType(c)
        r = New Random
        While c >= 0
            ' r.Next(0, 255) returns 0 to 254, giving each object random red and blue with no
            ' green.
            DrawCurvePointColor(c) = New SolidBrush(Color.FromArgb(r.Next(0, 255), 0, r.Next(0, 255)))
            DrawObjFont(c) = New Font(Me.Font.FontFamily, 10)
            DrawCurvePen(c) = New Pen(New SolidBrush(Color.FromArgb(r.Next(0, 255), 0, r.Next(0, 255))), 2)
            DrawGridPen(c) = New Pen(New SolidBrush(Color.FromArgb(r.Next(0, 255), 0, r.Next(0, 255))), 1)
            DrawCurveIsHide(c) = False
            DrawCurveIsCurve(c) = True
            Contour_Z(c) = New Matrix
            ' Load computes contour levels only for contour-only surfaces (type 4). ContoursEnable
            ' computes them on demand for other types.
            If DrawType(c) = 4 Then
                DrawObjColor(c) = New SolidBrush(Color.FromArgb(r.Next(0, 255), 50, r.Next(0, 255)))
                GetContour(6, Contour_Z(c), Matrix_Z(c))
            ElseIf DrawType(c) = 0 Then
                DrawObjColor(c) = New SolidBrush(DrawCurvePen(c).Color)
            ElseIf DrawType(c) = 1 Then
                ' r.Next(0, 1) returns 0, so IsOver0 is False here.
                DrawObjColor(c) = GetColor(r.Next(0, 255), r.Next(0, 1), DrawColorType(c))
            ElseIf DrawType(c) = 2 Then
                DrawObjColor(c) = New SolidBrush(DrawGridPen(c).Color)
            End If
            ' Allocates this object's projection matrices in the input's shape. Their m is set to
            ' the last row index, a convention GetDrawData and Plot3D rely on.
            P_Matrix_X = Matrix_X(c)
            c2 = P_Matrix_X.m - 1
            c3 = P_Matrix_X.K1.Length \ (c2 + 1) - 1
            P_Draw_X = New Matrix
            P_Draw_Y = New Matrix
            ReDim P_Draw_X.K1(c2, c3)
            ReDim P_Draw_Y.K1(c2, c3)
            Draw_X(c) = P_Draw_X
            Draw_Y(c) = P_Draw_Y
            P_Draw_X.m = c2
            P_Draw_Y.m = c2
            P_matrix_Z = Matrix_Z(c)
            For c4 = 0 To c2
                For c5 = 0 To c3
                    If Max_Z < P_matrix_Z.K1(c4, c5) Then
                        Max_Z = P_matrix_Z.K1(c4, c5)
                    ElseIf Min_Z > P_matrix_Z.K1(c4, c5) Then
                        Min_Z = P_matrix_Z.K1(c4, c5)
                    End If
                Next
            Next
            c = c - 1
        End While
        ' Both factors are scaled by 4 to cover a cell's four summed corners. With no positive z,
        ' Max_ZZ becomes 255; with no negative z, Min_ZZ becomes -255, which keeps Plot3D's sign
        ' rule working.
        If Max_Z <= 0 Then
            Max_ZZ = 1
        Else
            Max_ZZ = Max_Z * 4
        End If
        If Min_Z >= 0 Then
            Min_ZZ = -1
        Else
            Min_ZZ = Min_Z * 4
        End If
        Max_ZZ = 255 / Max_ZZ
        Min_ZZ = 255 / Min_ZZ
        ' A temporary Graphics of the picture box is used only to measure names for the legend
        ' width.
        g = PictureBox_3D.CreateGraphics
        c2 = 0
        For c = 0 To Matrix_X.Length - 1
            ' Each object's top menu item stores its index in ToolTipText. GetCurveIndex finds it
            ' by walking up from any submenu.
            If DrawObjName(c) = "" Then DrawObjName(c) = "对象" & c.ToString
            Menu_Name = ContextMenuStrip1.Items.Add(DrawObjName(c))
            Menu_Name.ToolTipText = c.ToString
            ' Implicit plots get only the surface menu, and fill is forced on for object 0.
            If IsPlotImplicit Then
                DrawType(0) = 1
            Else
                c3 = g.MeasureString(DrawObjName(c), DrawObjFont(c)).Width
                If c2 < c3 Then c2 = c3
                Menu1 = Menu_Name.DropDownItems.Add("名称")
                AddHandler Menu1.Click, AddressOf CurveName

                Menu1 = Menu_Name.DropDownItems.Add("颜色")
                AddHandler Menu1.Click, AddressOf ObjectColorFunction

                Menu1 = Menu_Name.DropDownItems.Add("曲线")
                '曲线
                If Matrix_X(c).m > 1 And Matrix_X(c).m < Matrix_X(c).K1.Length Then
                    If DrawType(c) <= 0 Then
                        Menu2 = Menu1.DropDownItems.Add("关闭")
                    Else
                        Menu2 = Menu1.DropDownItems.Add("开启")
                    End If
                    AddHandler Menu2.Click, AddressOf CurveEnable
                End If

                Menu2 = Menu1.DropDownItems.Add("颜色")
                AddHandler Menu2.Click, AddressOf DrawCurveColorFunction

                Menu2 = Menu1.DropDownItems.Add("线宽")
                AddHandler Menu2.Click, AddressOf DrawCurveWidthFunction

                Menu2 = Menu1.DropDownItems.Add("折线")
                AddHandler Menu2.Click, AddressOf DrawCurveIsCurveFunction

                Menu2 = Menu1.DropDownItems.Add("据点")
                Menu3 = Menu2.DropDownItems.Add("颜色")
                AddHandler Menu3.Click, AddressOf DrawCurvePointColorFunction
                Menu3 = Menu2.DropDownItems.Add("无")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("圆")
                ' Curves of more than 5000 points start with the line hidden and circle markers.
                ' The circle item is disabled, the same way DrawCurvePointTypeFunction marks the
                ' chosen item.
                If (Matrix_X(c).K1.Length > 5000 AndAlso DrawType(c) = 0) Then
                    DrawCurveIsHide(c) = True : DrawCurvePointType(c) = 1 : Menu3.Enabled = False
                End If

                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("加号")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("乘号")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("方形")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("菱形")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("三角形(上)")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("三角形(下)")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("三角形(左)")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("三角形(右)")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction
                Menu3 = Menu2.DropDownItems.Add("原始数据")
                AddHandler Menu3.Click, AddressOf DrawCurvePointTypeFunction

                Menu2 = Menu1.DropDownItems.Add("线形")
                Menu3 = Menu2.DropDownItems.Add("无")
                AddHandler Menu3.Click, AddressOf DrawCurveTypeFunction
                Menu3 = Menu2.DropDownItems.Add("点")
                AddHandler Menu3.Click, AddressOf DrawCurveTypeFunction
                Menu3 = Menu2.DropDownItems.Add("实线")
                AddHandler Menu3.Click, AddressOf DrawCurveTypeFunction
                Menu3 = Menu2.DropDownItems.Add("线段")
                AddHandler Menu3.Click, AddressOf DrawCurveTypeFunction
                Menu3 = Menu2.DropDownItems.Add("线段点")
                AddHandler Menu3.Click, AddressOf DrawCurveTypeFunction
                Menu3 = Menu2.DropDownItems.Add("自定义")
                AddHandler Menu3.Click, AddressOf DrawCurveTypeFunction
                If Not (Matrix_X(c).m > 1 And Matrix_X(c).m < Matrix_X(c).K1.Length) Then
                    Continue For
                End If
            End If
            '云图
            Menu1 = Menu_Name.DropDownItems.Add("面图")
            If Not IsPlotImplicit Then
                If DrawType(c) = 0 Then
                    Menu2 = Menu1.DropDownItems.Add("开启")
                Else
                    Menu2 = Menu1.DropDownItems.Add("关闭")
                End If
                AddHandler Menu2.Click, AddressOf CloudEnable
            End If
            Menu2 = Menu1.DropDownItems.Add("云图")
            ' Initial labels show the action a click will take, so 关闭 means the layer is already
            ' on.
            If DrawType(c) Mod 2 = 1 Then
                Menu3 = Menu2.DropDownItems.Add("关闭")
            Else
                Menu3 = Menu2.DropDownItems.Add("开启")
            End If
            AddHandler Menu3.Click, AddressOf CloudDraw
            Menu3 = Menu2.DropDownItems.Add("方案")
            AddHandler Menu3.Click, AddressOf CloudColor
            Menu2 = Menu1.DropDownItems.Add("网格")
            If DrawType(c) = 2 Then
                Menu3 = Menu2.DropDownItems.Add("关闭")
            Else
                Menu3 = Menu2.DropDownItems.Add("开启")
            End If
            AddHandler Menu3.Click, AddressOf GridEnable
            Menu3 = Menu2.DropDownItems.Add("颜色")
            AddHandler Menu3.Click, AddressOf GridColor
            Menu3 = Menu2.DropDownItems.Add("线宽")
            AddHandler Menu3.Click, AddressOf GridWidth
            If Not IsPlotImplicit Then
                Menu2 = Menu1.DropDownItems.Add("等高线")
                Menu3 = Menu2.DropDownItems.Add("开启")
                AddHandler Menu3.Click, AddressOf ContoursEnable
                Menu3 = Menu2.DropDownItems.Add("等分数")
                AddHandler Menu3.Click, AddressOf ContoursNumber
            End If
        Next
        g.Dispose()
        ' The legend width is 40 pixels plus the widest measured name.
        DrawObjNameLength = 40 + c2
        TitleHeight = 25
        DrawTitleFont = New Font(Me.Font.FontFamily, 10)
        DrawTitleColor = New SolidBrush(Color.Black)
        DrawIsExtrude = True
        '显示图像
        GetMaxMin()
        GetDrawData()
        Plot3D()

        '初始化结束
        Me.TopMost = FormNumber.TopMost
        Me.BackColor = FormNumber.BackColor
        Me.Opacity = FormNumber.Opacity
    End Sub


    '获取函数值范围
    Private Sub GetMaxMin()
        ' Scans every object's x, y and z for the global minimum and maximum, seeded from the
        ' first element of the last object, then turns each maximum into a range. Example: x
        ' values spanning 2..6 across objects give MinX0 2 and MaxX0 4.
        Dim i As Integer, j As Integer
        Dim c As Integer
        c = Matrix_X.Length - 1
        P_Matrix_X = Matrix_X(c) : P_matrix_Y = Matrix_Y(c) : P_matrix_Z = Matrix_Z(c)
        MaxX0 = P_Matrix_X.K1(0, 0) : MaxY0 = P_matrix_Y.K1(0, 0) : MaxZ0 = P_matrix_Z.K1(0, 0) : MinX0 = MaxX0 : MinY0 = MaxY0 : MinZ0 = MaxZ0
        While c >= 0
            P_Matrix_X = Matrix_X(c) : P_matrix_Y = Matrix_Y(c) : P_matrix_Z = Matrix_Z(c)
            i = P_Matrix_X.m - 1 : j = P_Matrix_X.K1.Length \ P_Matrix_X.m - 1
            For c1 = 0 To i
                For c2 = 0 To j
                    If P_Matrix_X.K1(c1, c2) > MaxX0 Then
                        MaxX0 = P_Matrix_X.K1(c1, c2)
                    ElseIf P_Matrix_X.K1(c1, c2) < MinX0 Then
                        MinX0 = P_Matrix_X.K1(c1, c2)
                    End If
                    If P_matrix_Y.K1(c1, c2) > MaxY0 Then
                        MaxY0 = P_matrix_Y.K1(c1, c2)
                    ElseIf P_matrix_Y.K1(c1, c2) < MinY0 Then
                        MinY0 = P_matrix_Y.K1(c1, c2)
                    End If
                    If P_matrix_Z.K1(c1, c2) > MaxZ0 Then
                        MaxZ0 = P_matrix_Z.K1(c1, c2)
                    ElseIf P_matrix_Z.K1(c1, c2) < MinZ0 Then
                        MinZ0 = P_matrix_Z.K1(c1, c2)
                    End If
                Next
            Next
            c -= 1
        End While
        MaxX0 = MaxX0 - MinX0 : MaxY0 = MaxY0 - MinY0 : MaxZ0 = MaxZ0 - MinZ0
    End Sub

    '设置曲面颜色
    Private Sub SetObjColor(ByRef k As Integer)
        ' Picks the legend swatch to match what is drawn. Curve mode takes the curve pen color,
        ' and any type with the grid bit (2, 3, 6, 7) takes the grid color. Remaining odd types
        ' get a random cloud color through GetColor, and type 4 gets a random color with green 50.
        ' Each call makes its own Random.
        Dim r As New Random
        Select Case DrawType(k)
            Case Is <= 0
                DrawObjColor(k) = New SolidBrush(DrawCurvePen(k).Color)
            Case 2, 3, 6, 7
                DrawObjColor(k) = New SolidBrush(DrawGridPen(k).Color)
            Case Else
                If DrawType(k) Mod 2 = 1 Then
                    DrawObjColor(k) = GetColor(r.Next(0, 255), r.Next(0, 1), DrawColorType(k))
                Else
                    DrawObjColor(k) = New SolidBrush(Color.FromArgb(r.Next(0, 255), 50, r.Next(0, 255)))
                End If
        End Select
    End Sub

    '获取对象索引
    Private Function GetCurveIndex(ByVal obj) As Integer
        ' Walks up OwnerItem until it finds an item with a ToolTipText, which is the object's top
        ' item set in Load. Returns that text converted to Integer.
        If obj.ToolTipText = "" Then
            Return GetCurveIndex(obj.OwnerItem)
        Else
            Return obj.ToolTipText
        End If
    End Function

    '点击对象的菜单更改名称
    Private Sub CurveName(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' TopMost is lifted while the input box is open so the dialog can show above this form,
        ' then restored.
        Dim k As Integer, s As String, t As Boolean, tw As Integer
        k = GetCurveIndex(sender)
        t = Me.TopMost
        Me.TopMost = False
        s = InputBox("输入对象名称", "名称", DrawObjName(k))
        Me.TopMost = t
        ' Blank input clears the name. Otherwise leading and trailing spaces are trimmed one at a
        ' time.
        If s.Replace(" ", "") = "" Then
            s = ""
        Else
            While s.EndsWith(" ")
                s = Mid(s, 1, s.Length - 1)
            End While
            While s.StartsWith(" ")
                s = Mid(s, 2, s.Length - 1)
            End While
        End If
        '赋值名称
        If s <> DrawObjName(k) Then
            DrawObjName(k) = s
            sender.OwnerItem.Text = s

            k = Matrix_X.Length
            Dim g As Graphics = PictureBox_3D.CreateGraphics
            Dim tw2 As Integer
            While k > 0
                k -= 1
                tw2 = g.MeasureString(DrawObjName(k), DrawObjFont(k)).Width
                If tw2 > tw Then tw = tw2
            End While
            g.Dispose()
            DrawObjNameLength = 40 + tw
            Plot3D()
        End If
    End Sub

    '点击曲线菜单更改三个的线形
    Private Sub DrawCurveTypeFunction(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Siblings are re-enabled and the clicked item is disabled, so the disabled item marks the
        ' current line style. Any choice other than 无 unhides the curve.
        Dim k As Integer
        Dim b1 As ToolStripMenuItem = sender.OwnerItem
        Dim b2 As ToolStripMenuItem
        k = GetCurveIndex(sender)
        For Each b2 In b1.DropDownItems
            b2.Enabled = True
        Next
        sender.Enabled = False
        DrawCurveIsHide(k) = False
        If sender.Text = "无" Then
            DrawCurveIsHide(k) = True
        ElseIf sender.Text = "点" Then
            ' Setting DashPattern also switches the pen to a custom dash style in GDI+.
            DrawCurvePen(k).DashPattern = {1, 2}
        ElseIf sender.Text = "实线" Then
            DrawCurvePen(k).DashStyle = Drawing2D.DashStyle.Solid
        ElseIf sender.Text = "线段" Then
            DrawCurvePen(k).DashPattern = {5, 5}
        ElseIf sender.Text = "线段点" Then
            DrawCurvePen(k).DashPattern = {5, 5, 1, 5}
        Else
            ' 自定义 stays enabled so a new pattern can be entered again.
            sender.Enabled = True
            Dim t As Boolean, f As String, t2() As String, t3() As Single, t4 As Integer
            t = Me.TopMost
            Me.TopMost = False
            f = InputBox("请在文本框里输入2n个正整数[1-30],相邻数据以逗号分隔,其中奇数项代表短划线长度（像素），偶数项代表空白区域长度(像素)", "自定义线形", "")
            Try
                f = f.Replace(" ", "")
                If f <> "" Then
                    t2 = f.Split(",")
                    t4 = t2.Length
                    ' Input must be an even count of whole numbers from 1 to 30, alternating dash
                    ' and gap lengths. An odd count, an out-of-range value, or text that CInt
                    ' rejects shows a message and returns without redrawing. Example: "5,2,1,2"
                    ' gives dash 5, gap 2, dash 1, gap 2.
                    If t4 Mod 2 <> 0 Then
                        MessageBox.Show("数据个数不是偶数个")
                        Me.TopMost = t
                        Exit Sub
                    End If
                    t4 = t4 - 1
                    ReDim t3(t4)
                    While t4 >= 0
                        t3(t4) = CInt(t2(t4))
                        If t3(t4) < 1 Or t3(t4) > 30 Then
                            MessageBox.Show("数据范围有误")
                            Me.TopMost = t
                            Exit Sub
                        Else
                            t4 = t4 - 1
                        End If
                    End While
                    DrawCurvePen(k).DashStyle = Drawing2D.DashStyle.Custom
                    DrawCurvePen(k).DashPattern = t3
                Else
                    Me.TopMost = t
                    Exit Sub
                End If
            Catch ex As Exception
                MessageBox.Show("数据有误")
                Me.TopMost = t
                Exit Sub
            End Try
            Me.TopMost = t
        End If
        Plot3D()
    End Sub

    '点击等高线线菜单响应事件
    Private Sub ContoursEnable(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Ignored in curve mode and for contour-only type 4, where removing the contour bit would
        ' leave 0, the curve code. Turning contours on adds 4 to DrawType. The first time, it also
        ' computes six-slice levels, detected by m and the first entry both being 0.
        Dim k As Integer
        k = GetCurveIndex(sender)
        If DrawType(k) <= 0 Then Exit Sub
        If DrawType(k) = 4 Then Exit Sub
        If sender.Text = "开启" Then
            If Contour_Z(k).m = 0 And Contour_Z(k).K1(0, 0) = 0 Then GetContour(6, Contour_Z(k), Matrix_Z(k))
            sender.Text = "关闭"
            DrawType(k) += 4
        Else
            sender.Text = "开启"
            DrawType(k) -= 4
        End If
        SetObjColor(k)
        Plot3D()
    End Sub

    '点击等分数菜单响应事件
    Private Sub ContoursNumber(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Shows the current slice count as m + 2 and accepts 2 to 16. A different count rebuilds
        ' the levels with GetContour. tn is an Integer passed to a ByRef Double, so VB copies the
        ' value back rounded; 3.6 becomes 4.
        Dim t As Boolean, tk As Integer, f As String, tn As Integer
        t = Me.TopMost
        Me.TopMost = False
        tk = GetCurveIndex(sender)
        ' Levels that were never computed are detected by m and the first entry both being 0, so
        ' contours must be turned on first.
        If Contour_Z(tk).m = 0 And Contour_Z(tk).K1(0, 0) = 0 Then
            MessageBox.Show("请先点击[开启]功能")
        Else
            f = InputBox("输入云图等分数[2,16]", "等分数", (Contour_Z(tk).m + 2).ToString)
            If GetDataFromString(f, 16, 2, tn) Then
                If Not tn = Contour_Z(tk).m + 2 Then
                    GetContour(tn, Contour_Z(tk), Matrix_Z(tk))
                    Plot3D()
                End If
            End If
        End If
        Me.TopMost = t
    End Sub

    '点击据点菜单更改据点样式
    Private Sub DrawCurvePointTypeFunction(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Uses the same scheme as the line style menu: the disabled sibling is the current marker.
        Dim k As Integer
        Dim b1 As ToolStripMenuItem = sender.OwnerItem
        Dim b2 As ToolStripMenuItem
        k = GetCurveIndex(sender)
        For Each b2 In b1.DropDownItems
            b2.Enabled = True
        Next
        sender.Enabled = False
        ' Codes follow the menu order 0 to 6, then the down, left and right triangles give 9, 7
        ' and 8. The last item, 原始数据, gives 10, which marks every point.
        If sender.Text = "无" Then
            DrawCurvePointType(k) = 0
        ElseIf sender.Text = "圆" Then
            DrawCurvePointType(k) = 1
        ElseIf sender.Text = "加号" Then
            DrawCurvePointType(k) = 2
        ElseIf sender.Text = "乘号" Then
            DrawCurvePointType(k) = 3
        ElseIf sender.Text = "方形" Then
            DrawCurvePointType(k) = 4
        ElseIf sender.Text = "菱形" Then
            DrawCurvePointType(k) = 5
        ElseIf sender.Text = "三角形(上)" Then
            DrawCurvePointType(k) = 6
        ElseIf sender.Text = "三角形(下)" Then
            DrawCurvePointType(k) = 9
        ElseIf sender.Text = "三角形(左)" Then
            DrawCurvePointType(k) = 7
        ElseIf sender.Text = "三角形(右)" Then
            DrawCurvePointType(k) = 8
        Else
            DrawCurvePointType(k) = 10
        End If
        Plot3D()
    End Sub

    '点击点菜单更换点的颜色
    Private Sub DrawCurvePointColorFunction(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The dialog starts at its default color, not the current one. Only OK applies the choice.
        Dim k As Integer, t As ColorDialog
        k = GetCurveIndex(sender)
        t = New ColorDialog
        If t.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawCurvePointColor(k) = New SolidBrush(t.Color)
            Plot3D()
        End If
    End Sub

    '点击曲线的菜单隐藏显示曲线
    Private Sub CurveEnable(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The label shows the action to take, so it flips on each click. When the object has all
        ' four top items, the surface toggle (item 3, then its item 0) gets the opposite label.
        Dim k As Integer
        k = GetCurveIndex(sender)
        If sender.Text = "开启" Then
            sender.Text = "关闭"
        Else
            sender.Text = "开启"
        End If
        Dim t As ToolStripMenuItem = sender.OwnerItem
        t = t.OwnerItem
        ' A count of 4 means 名称, 颜色, 曲线 and 面图 are all present, so item 3 is 面图 and its item 0 is
        ' the surface toggle.
        If t.DropDownItems.Count = 4 Then
            t = t.DropDownItems(3)
            t = t.DropDownItems(0)
            If sender.Text = "关闭" Then
                t.Text = "开启"
            Else
                t.Text = "关闭"
            End If
        End If

        ' Flipping the sign switches between curve and surface and keeps the surface flags.
        ' A type of 0 has no stored surface flags, so turning the curve off gives cloud fill alone.
        DrawType(k) = -DrawType(k)
        If DrawType(k) = 0 AndAlso sender.Text = "开启" Then
            DrawType(k) = 1
        End If
        SetObjColor(k)
        Plot3D()
    End Sub

    '点击云图的菜单更改云图的颜色模式
    Private Sub CloudColor(ByVal Obj As ToolStripMenuItem, ByVal e As System.EventArgs)
        ' Bound with a ToolStripMenuItem sender; the index is found from its owner. It redraws
        ' only when fill is visible: on an implicit plot, or with an odd positive DrawType, since
        ' negative values leave a negative remainder.
        Dim k As Integer
        k = GetCurveIndex(Obj.OwnerItem)
        DrawColorType(k) = Not DrawColorType(k)
        If DrawType(k) Mod 2 = 1 Or IsPlotImplicit Then Plot3D()
    End Sub

    '点击云图的菜单显示隐藏云图
    Private Sub CloudEnable(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Mirror of CurveEnable: flips this label, sets the opposite label on the curve toggle
        ' (object item 2, then its item 0), and switches mode by negating DrawType.
        Dim k As Integer
        k = GetCurveIndex(sender)
        If sender.Text = "开启" Then
            sender.Text = "关闭"
        Else
            sender.Text = "开启"
        End If
        Dim t As ToolStripMenuItem = sender.OwnerItem
        t = t.OwnerItem
        t = t.DropDownItems(2)
        t = t.DropDownItems(0)
        If sender.Text = "关闭" Then
            t.Text = "开启"
        Else
            t.Text = "关闭"
        End If
        DrawType(k) = -DrawType(k)
        ' A type 0 curve has no stored surface bits, so turning the surface on gives cloud fill
        ' alone.
        If DrawType(k) = 0 AndAlso sender.Text = "关闭" Then
            DrawType(k) = 1
        End If
        SetObjColor(k)
        Plot3D()
    End Sub

    '点击网格的菜单显示隐藏网格
    Private Sub GridEnable(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Ignored in curve mode and for grid-only type 2, where removing the grid would leave 0,
        ' the curve code. With the cloud bit removed, 2 or 6 means the grid is on, so 2 is
        ' subtracted; otherwise 2 is added. Example: 5 (cloud and contours) becomes 7.
        Dim k As Integer
        k = GetCurveIndex(sender)
        If DrawType(k) <= 0 Then Exit Sub
        If DrawType(k) = 2 Then Exit Sub
        Dim a As Integer
        a = DrawType(k)
        If a Mod 2 = 1 Then a -= 1
        If a = 2 Or a = 6 Then
            DrawType(k) -= 2
            sender.Text = "开启"
        Else
            DrawType(k) += 2
            sender.Text = "关闭"
        End If
        SetObjColor(k)
        Plot3D()
    End Sub

    '点击云图的菜单显示隐藏云图
    Private Sub CloudDraw(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' For types above 1, the odd bit toggles. Otherwise only a click labelled 开启 acts: a type
        ' 0 curve becomes 1, and a negative type gets its cloud bit in negative form, so -2
        ' becomes -3 and keeps the fill for when the surface is shown. Type 1 labelled 关闭 stays
        ' unchanged.
        Dim k, a As Integer
        k = GetCurveIndex(sender.OwnerItem)
        a = DrawType(k)
        If a > 1 Then
            If a Mod 2 = 1 Then
                DrawType(k) -= 1
                sender.Text = "开启"
            Else
                DrawType(k) += 1
                sender.Text = "关闭"
            End If
            SetObjColor(k)
            Plot3D()
        ElseIf sender.Text = "开启" Then
            sender.Text = "关闭"
            a = -a
            If a Mod 2 <> 1 Then
                If DrawType(k) < 0 Then
                    DrawType(k) -= 1
                Else
                    DrawType(k) += 1
                End If
            End If
            SetObjColor(k)
            Plot3D()
        End If
    End Sub

    '点击曲线的菜单更改折线显示模式
    Private Sub DrawCurveIsCurveFunction(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The label names the other mode. True means DrawCurve draws a spline; False means
        ' straight segments.
        Dim k As Integer
        k = GetCurveIndex(sender)
        If DrawCurveIsCurve(k) Then
            sender.Text = "曲线"
            DrawCurveIsCurve(k) = False
        Else
            DrawCurveIsCurve(k) = True
            sender.Text = "折线"
        End If
        Plot3D()
    End Sub

    '点击网格的菜单更改网格色
    Private Sub GridColor(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The dialog is preset with the current grid color, and the pen is changed in place. Only
        ' OK applies the choice.
        Dim k As Integer, t As ColorDialog
        k = GetCurveIndex(sender)
        t = New ColorDialog
        t.Color = DrawGridPen(k).Color
        If t.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawGridPen(k).Color = t.Color
            Plot3D()
        End If
    End Sub

    '点击曲线的菜单更改曲线颜色
    Private Sub DrawCurveColorFunction(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The curve pen is changed in place, so the line, the legend sample and the markers sized
        ' from it all follow.
        Dim k As Integer, t As ColorDialog
        k = GetCurveIndex(sender)
        t = New ColorDialog
        t.Color = DrawCurvePen(k).Color
        If t.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawCurvePen(k).Color = t.Color
            Plot3D()
        End If
    End Sub

    '点击面板菜单更改面板颜色
    Private Sub ObjectColorFunction(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Sets only the legend brush. SetObjColor replaces it on the next layer toggle.
        Dim k As Integer, t As ColorDialog
        k = GetCurveIndex(sender)
        t = New ColorDialog
        If t.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawObjColor(k) = New SolidBrush(t.Color)
            Plot3D()
        End If
    End Sub

    '点击网格厚度菜单更改网格厚度
    Private Sub GridWidth(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Accepts 1 to 20 and rounds to a whole width through the Integer s2 before comparing, so
        ' 2.4 on a width of 2 changes nothing.
        Dim t As Boolean, k As Integer, f As String, s As Double, s2 As Integer
        t = Me.TopMost
        Me.TopMost = False
        k = GetCurveIndex(sender)
        f = InputBox("输入线宽1-20", "线宽", DrawGridPen(k).Width.ToString)
        If GetDataFromString(f, 20, 1, s) Then
            s2 = s
            If s2 <> DrawGridPen(k).Width Then
                DrawGridPen(k).Width = s2
                Plot3D()
            End If
        End If
        Me.TopMost = t
    End Sub

    '点击曲线厚度菜单更改曲线粗细
    Private Sub DrawCurveWidthFunction(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same rule as the grid width. Marker sizes grow with this width because they derive from
        ' the curve pen.
        Dim t As Boolean, k As Integer, f As String, s As Double, s2 As Integer
        t = Me.TopMost
        Me.TopMost = False
        k = GetCurveIndex(sender)
        f = InputBox("输入线宽1-20", "线宽", DrawCurvePen(k).Width.ToString)
        If GetDataFromString(f, 20, 1, s) Then
            s2 = s
            If s2 <> DrawCurvePen(k).Width Then
                DrawCurvePen(k).Width = s2
                Plot3D()
            End If
        End If
        Me.TopMost = t
    End Sub

    '获取菜单中的数据
    Public Function GetDataFromString(ByVal f As String, ByVal Max_ As Double, ByVal MIn_ As Double, ByRef ret As Double) As Boolean
        ' Returns True only when the space-stripped text converts to a number within [MIn_, Max_];
        ' the assignment to ret does the String-to-Double conversion. Empty text returns False
        ' silently. A failed conversion (caught) or an out-of-range value shows a message and
        ' returns False. When the range check fails, ret already holds the converted value.
        f = f.Replace(" ", "")
        If f = "" Then
            Return 0
        Else
            Try
                ret = f
                If ret < MIn_ Or ret > Max_ Then
                    MessageBox.Show("输入的参数超出设置范围", "出粗")
                    GetDataFromString = Nothing
                Else
                    Return True
                End If
            Catch ex As Exception
                MessageBox.Show("输入的数据有误", "错误")
            End Try
        End If
    End Function

    '方位角
    Private Sub 方位角ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 方位角ToolStripMenuItem.Click
        ' Azimuth from -180 to 180, rounded to whole degrees through s2. The projection depends on
        ' it, so GetDrawData runs before Plot3D.
        Dim t As Boolean, f As String, s As Double, s2 As Integer
        t = Me.TopMost
        Me.TopMost = False
        f = InputBox("方位角范围-180°到180°", "方位角", Look2.ToString).Replace(" ", "")
        If GetDataFromString(f, 180, -180, s) Then
            s2 = s
            If s2 <> Look2 Then
                Look2 = s2
                GetDrawData()
                Plot3D()
            End If
        End If
        Me.TopMost = t
    End Sub

    '仰视角
    Private Sub 仰视角ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 仰视角ToolStripMenuItem.Click
        ' Elevation from -180 to 180, rounded and applied the same way as the azimuth.
        Dim t As Boolean, f As String, s As Double, s2 As Integer
        t = Me.TopMost
        Me.TopMost = False
        f = InputBox("仰视角范围-180°到180°", "仰视角", Look1.ToString).Replace(" ", "")
        If GetDataFromString(f, 180, -180, s) Then
            s2 = s
            If s2 <> Look1 Then
                Look1 = s2
                GetDrawData()
                Plot3D()
            End If
        End If
        Me.TopMost = t
    End Sub

    '缩放比
    Private Sub 缩放比ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 缩放比ToolStripMenuItem.Click
        ' Zoom from 0.1 to 10, kept as a Double. It is the w passed to Mul, so the projection is
        ' recomputed.
        Dim t As Boolean, f As String, s As Double
        t = Me.TopMost
        Me.TopMost = False
        f = InputBox("缩放比范围0.1到10", "缩放比", Lookw.ToString).Replace(" ", "")
        If GetDataFromString(f, 10, 0.1, s) Then
            If s <> Lookw Then
                Lookw = s
                GetDrawData()
                Plot3D()
            End If
        End If
        Me.TopMost = t
    End Sub

    '点击标题文本菜单更改标题
    Private Sub 文本ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 文本ToolStripMenuItem.Click
        ' Blank text clears the title, and Plot3D then skips drawing it.
        Dim t As Boolean, s As String
        t = Me.TopMost
        Me.TopMost = False
        s = InputBox("请输入标题", "标题", DrawTitle)
        Me.TopMost = t
        If s.Replace(" ", "") = "" Then
            DrawTitle = ""
        Else
            DrawTitle = s
        End If
        Plot3D()
    End Sub

    '点击标题字体菜单更改标题的字体
    Private Sub 字体ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 字体ToolStripMenuItem.Click
        ' TitleHeight is measured only when a title is shown. Plot3D measures DrawTitleFont itself
        ' for its band, so the band follows the new font on the next redraw even with no title.
        Dim f As New FontDialog, g As Graphics
        f.Font = DrawTitleFont
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawTitleFont = f.Font
            If Not DrawTitle = "" Then
                g = PictureBox_3D.CreateGraphics
                TitleHeight = g.MeasureString("s", f.Font).Height + 10
                g.Dispose()
                Plot3D()
            Else
                TitleHeight = 25
            End If
        End If
    End Sub

    '点击标题颜色菜单更改标题的颜色
    Private Sub 颜色ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 颜色ToolStripMenuItem.Click
        ' Redraws only when there is a title to show the new color.
        Dim f As New ColorDialog
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawTitleColor = New SolidBrush(f.Color)
            If Not DrawTitle = "" Then Plot3D()
        End If
    End Sub

    '点击图片菜单保存图片
    Private Sub 图片ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 图片ToolStripMenuItem.Click, PictureBox_3D.DoubleClick
        ' Also bound to a double-click on the picture. The suggested file name is a timestamp
        ' prefix. The format follows the extension and falls back to JPEG for any other ending.
        Dim f As New SaveFileDialog
        f.Filter = "*.png|*.png|*.bmp|*.bmp|*.tiff|*.tiff|*.jpeg|*.jpeg|*.MemoryBmp|*.MemoryBmp|*.Exif|*.Exif|*.Emf|*.Emf|*.Wmf|*.Wmf"
        f.FileName = Now.Year.ToString & "_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Now.Hour.ToString & "_" & Now.Minute.ToString & "_" & Now.Second.ToString & "_"
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            If f.FileName.ToLower.EndsWith(".png") Then
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.Png)
            ElseIf f.FileName.ToLower.EndsWith(".bmp") Then
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.Bmp)
            ElseIf f.FileName.ToLower.EndsWith(".tiff") Then
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.Tiff)
            ElseIf f.FileName.ToLower.EndsWith(".memorybmp") Then
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.MemoryBmp)
            ElseIf f.FileName.ToLower.EndsWith(".exif") Then
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.Exif)
            ElseIf f.FileName.ToLower.EndsWith(".emf") Then
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.Emf)
            ElseIf f.FileName.ToLower.EndsWith(".wmf") Then
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.Wmf)
            Else
                PictureBox_3D.Image.Save(f.FileName, Imaging.ImageFormat.Jpeg)
            End If
            ' Offers to show the saved file through FormNumber.Run_Function.GotoFileAndSelectFile.
            If MessageBox.Show("文件已经保存,是否查看", "成功", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                FormNumber.Run_Function.GotoFileAndSelectFile(f.FileName)
            End If
        End If
    End Sub

    '鼠标旋转
    Private Sub 随鼠标旋转ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 随鼠标旋转ToolStripMenuItem.Click
        ' The menu text flips, and the NoMove2D cursor marks rotate mode while it is on.
        IsMouseRotate = Not IsMouseRotate
        If IsMouseRotate Then
            随鼠标旋转ToolStripMenuItem.Text = "取消随鼠标旋转"
            Me.Cursor = Cursors.NoMove2D
        Else
            随鼠标旋转ToolStripMenuItem.Text = "随鼠标旋转"
            Me.Cursor = Cursors.Default
        End If
    End Sub

    '鼠标移动
    Private Sub PictureBox_3D_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_3D.MouseMove
        ' Dragging with the left button in rotate mode treats the picture box as a virtual sphere
        ' centred on the box. Its radius is half the diagonal plus 10, so every point inside the
        ' box lies on it.
        Dim p As Point, p2 As Point
        If IsMouseRotate And e.Button = Windows.Forms.MouseButtons.Left Then
            ' -1 from MouseUp means there is no previous point, so this move only records one.
            If MouseRotate_X < 0 Then
                MouseRotate_X = MousePosition.X
                MouseRotate_Y = MousePosition.Y
            Else
                Dim x1, y1 As Integer, sc As Double
                x1 = MousePosition.X - MouseRotate_X : y1 = MousePosition.Y - MouseRotate_Y
                ' Moves of 2 pixels or less are ignored, and the stored point is kept, so small
                ' moves add up.
                If x1 ^ 2 + y1 ^ 2 > 4 Then
                    Dim x2, y2, r, p1, p3, p4, p5, p6, p7 As Integer
                    x2 = PictureBox_3D.Width \ 2 : y2 = PictureBox_3D.Height \ 2 : r = Math.Sqrt(PictureBox_3D.Height ^ 2 + PictureBox_3D.Width ^ 2) / 2 + 10
                    p.X = MousePosition.X : p.Y = MousePosition.Y : p2 = PictureBox_3D.PointToClient(p)
                    p3 = p2.X - x2 : p4 = p2.Y - y2
                    x1 = r ^ 2 - p3 ^ 2 - p4 ^ 2
                    If x1 >= 0 Then
                        p5 = Math.Sqrt(x1)
                        p.X = MouseRotate_X : p.Y = MouseRotate_Y : p2 = PictureBox_3D.PointToClient(p)
                        p1 = p2.X - x2 : p7 = p2.Y - y2
                        x1 = r ^ 2 - p1 ^ 2 - p7 ^ 2
                        If x1 >= 0 Then
                            ' Look1 changes by the pointer's turn about the box centre, and Look2
                            ' by the change in asin(sphere height / r). Both are in degrees and
                            ' clamped to -180..180. Example: moving from 100 pixels right of the
                            ' centre to 100 pixels below it adds 90 to Look1.
                            p6 = Math.Sqrt(x1) : sc = Math.Atan2(p7, p1)
                            sc = (sc - Math.Atan2(p4, p3)) * 180 / Math.PI
                            Look1 = Look1 - sc
                            sc = (Math.Asin(p6 / r) - Math.Asin(p5 / r)) * 180 / Math.PI
                            Look2 = Look2 - sc
                            If Look2 < -180 Then
                                Look2 = -180
                            ElseIf Look2 > 180 Then
                                Look2 = 180
                            End If
                            If Look1 < -180 Then
                                Look1 = -180
                            ElseIf Look1 > 180 Then
                                Look1 = 180
                            End If
                            MouseRotate_X = MousePosition.X : MouseRotate_Y = MousePosition.Y
                            GetDrawData()
                            Plot3D()
                        End If
                    End If
                End If
            End If
        End If
        '改变大小
        p = PictureBox_3D.PointToClient(System.Windows.Forms.Cursor.Position)
        ' Edge resizing: within 7 pixels of the box's right or bottom edge, the cursor becomes
        ' SizeAll and the previous cursor is saved. MouseDown turns it into SizeWE or SizeNS.
        ' Moves then resize the form while it stays larger than 384 pixels, moving CursorPoint
        ' along with it.
        If Cursors.SizeWE = Me.Cursor Then
            Dim d As Integer = Cursor.Position.X - CursorPoint.X
            d = d + Me.Width
            If d > 384 Then Me.Width = d : CursorPoint.X = Cursor.Position.X
        ElseIf Cursors.SizeNS = Me.Cursor Then
            Dim d As Integer = Cursor.Position.Y - CursorPoint.Y
            d = d + Me.Height
            If d > 384 Then Me.Height = d : CursorPoint.Y = Cursor.Position.Y
        ElseIf p.X + 7 > sender.Width Then
            If Me.Cursor <> Cursors.SizeAll Then OldCursor = Me.Cursor : Me.Cursor = Cursors.SizeAll
        ElseIf p.Y + 7 > sender.Height Then
            If Me.Cursor <> Cursors.SizeAll Then OldCursor = Me.Cursor : Me.Cursor = Cursors.SizeAll
        ElseIf Me.Cursor = Cursors.SizeAll Or Me.Cursor = Cursors.SizeWE Or Me.Cursor = Cursors.SizeNS Then
            Me.Cursor = OldCursor
        End If
    End Sub

    '鼠标按下
    Private Sub PictureBox_3D_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_3D.MouseDown
        ' Clearing IsCloseNo stops Resize from redrawing on every step of a drag resize. MouseUp
        ' sets it again and redraws once.
        IsCloseNo = False
        '鼠标旋转
        If IsMouseRotate Then MouseRotate_X = MousePosition.X : MouseRotate_Y = MousePosition.Y
        '改变大小
        If Me.Cursor = Cursors.SizeAll Then
            ' The right edge wins when the pointer is near both edges. OldPoint records the start
            ' so MouseUp can tell whether anything moved.
            Dim p As Object = sender.PointToClient(System.Windows.Forms.Cursor.Position)
            If p.X + 7 > sender.Width Then
                Me.Cursor = Cursors.SizeWE
            Else
                Me.Cursor = Cursors.SizeNS
            End If
            CursorPoint = Cursor.Position : OldPoint = CursorPoint
        End If
    End Sub

    '关闭窗体
    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Close.Click
        ' Clearing the flag keeps Resize from calling Plot3D while the form is closed through
        ' FormNumber.CloseForm and disposed.
        IsCloseNo = False '退出绘图UI
        FormNumber.CloseForm(Me, 384, 384) : Me.Dispose()
    End Sub

    '最大化窗体
    Private Sub Button_Max_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Max.Click
        ' Toggles between maximized and normal. The Resize redraw happens only if IsCloseNo is
        ' set.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub

    '最小化窗体
    Private Sub Button_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    '鼠标离开
    Private Sub PictureBox_3D_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox_3D.MouseLeave
        ' Resetting the cursor also ends any edge-resize cursor state.
        Me.Cursor = Cursors.Default()
    End Sub

    '鼠标移入
    Private Sub PictureBox_3D_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox_3D.MouseEnter
        ' Restores the rotate cursor that MouseLeave reset.
        If IsMouseRotate Then Me.Cursor = Cursors.NoMove2D
    End Sub

    '鼠标弹起
    Private Sub PictureBox_3D_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox_3D.MouseUp
        ' Sets IsCloseNo so later form resizes redraw, and the -1 ends the rotation drag. After an
        ' edge resize it redraws once if the pointer moved, then returns to SizeAll.
        IsCloseNo = True
        MouseRotate_X = -1
        If Me.Cursor = Cursors.SizeNS Or Me.Cursor = Cursors.SizeWE Then
            If OldPoint <> CursorPoint Then
                Plot3D()
            End If
            Me.Cursor = Cursors.SizeAll
        End If
    End Sub

    '大小发生改变
    Private Sub FormPlot3D_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' IsCloseNo starts False, so resizes before the first mouse release on the picture do not
        ' redraw.
        If IsCloseNo Then Plot3D()
    End Sub

    ''' <summary>
    ''' Inner plot background, with the dialog preset to the current color.
    ''' </summary>
    Private Sub 内景ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 内景ToolStripMenuItem.Click
        Dim t As ColorDialog
        t = New ColorDialog
        t.Color = DrawBackColor
        If t.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawBackColor = t.Color : Plot3D()
        End If
    End Sub

    ''' <summary>
    ''' Outer background behind the legend and title.
    ''' </summary>
    Private Sub 外景ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 外景ToolStripMenuItem.Click
        Dim t As ColorDialog
        t = New ColorDialog
        t.Color = DrawBackColor2
        If t.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawBackColor2 = t.Color : Plot3D()
        End If
    End Sub

    ''' <summary>
    ''' Applies one chosen color to both backgrounds, preset with the outer one.
    ''' </summary>
    Private Sub 内外景ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 内外景ToolStripMenuItem.Click
        Dim t As ColorDialog
        t = New ColorDialog
        t.Color = DrawBackColor2
        If t.ShowDialog = Windows.Forms.DialogResult.OK Then
            DrawBackColor2 = t.Color : DrawBackColor = t.Color : Plot3D()
        End If
    End Sub

    ''' <summary>
    ''' Writes every object's x, y and z as text, each object headed by "//对象k". Each axis is
    ''' written as name = {...}; using the matrix Name, or x, y or z when the name is empty. Values
    ''' in a row are comma-separated and rows go on separate lines. Example: an unnamed 2×2 x of 1,2
    ''' / 3,4 gives "x = {1,2", then "3,4};" on the next line.
    ''' </summary>
    Private Sub 数据ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 数据ToolStripMenuItem.Click
        Dim f As New SaveFileDialog
        f.Title = "保存数据"
        f.Filter = "*.txt|*.txt"
        f.FileName = Now.Year.ToString & "_" & Now.Month.ToString & "_" & Now.Day.ToString & "_" & Now.Hour.ToString & "_" & Now.Minute.ToString & "_" & Now.Second.ToString & "_"
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                Dim i, j, k As Integer, s As String
                k = 0
                ' The file is emptied first because each object is then appended.
                My.Computer.FileSystem.WriteAllText(f.FileName, "", False)
                While k <= Matrix_X.Length - 1
                    s = "//对象" + k.ToString + vbNewLine
                    P_Matrix_X = Matrix_X(k) : P_matrix_Y = Matrix_Y(k) : P_matrix_Z = Matrix_Z(k)
                    i = P_Matrix_X.m - 1
                    j = P_Matrix_X.K1.Length \ P_Matrix_X.m - 1
                    If Not P_Matrix_X.Name = "" Then
                        s += P_Matrix_X.Name
                    Else
                        s += "x"
                    End If
                    s += " = {"
                    For p = 0 To i
                        For q = 0 To j - 1
                            s += P_Matrix_X.K1(p, q).ToString + ","
                        Next
                        s += P_Matrix_X.K1(p, j).ToString
                        If p < i Then
                            s += vbNewLine
                        End If
                    Next
                    s += "};" + vbNewLine
                    If Not P_matrix_Y.Name = "" Then
                        s += P_matrix_Y.Name
                    Else
                        s += "y"
                    End If
                    s += " = {"
                    For p = 0 To i
                        For q = 0 To j - 1
                            s += P_matrix_Y.K1(p, q).ToString + ","
                        Next
                        s += P_matrix_Y.K1(p, j).ToString
                        If p < i Then
                            s += vbNewLine
                        End If
                    Next
                    s += "};" + vbNewLine
                    If Not P_matrix_Z.Name = "" Then
                        s += P_matrix_Z.Name
                    Else
                        s += "z"
                    End If
                    s += " = {"
                    For p = 0 To i
                        For q = 0 To j - 1
                            s += P_matrix_Z.K1(p, q).ToString + ","
                        Next
                        s += P_matrix_Z.K1(p, j).ToString
                        If p < i Then
                            s += vbNewLine
                        End If
                    Next
                    s += "};" + vbNewLine + vbNewLine
                    ' Written with append True after each object, so objects follow one another.
                    ' Text already in a chosen existing file is cleared before the first object.
                    My.Computer.FileSystem.WriteAllText(f.FileName, s, True)
                    k += 1
                End While
                ' Any failure in building or writing the text ends in one message carrying the
                ' exception text.
                FormNumber.Run_Function.GotoFileAndSelectFile(f.FileName)
            Catch ex As Exception
                MessageBox.Show("数据保存出错:" + ex.Message, "失败")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stretch mode scales the axes independently to fill the plot. The menu items' Enabled state
    ''' marks the active mode.
    ''' </summary>
    Private Sub 拉伸ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 拉伸ToolStripMenuItem.Click
        DrawIsExtrude = True : Me.拉伸ToolStripMenuItem.Enabled = False : Me.常规ToolStripMenuItem.Enabled = True
        Plot3D()
    End Sub

    ''' <summary>
    ''' Plain mode uses one scale for both axes, keeping the projected shape's proportions.
    ''' </summary>
    Private Sub 常规ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常规ToolStripMenuItem.Click
        DrawIsExtrude = False : Me.拉伸ToolStripMenuItem.Enabled = True : Me.常规ToolStripMenuItem.Enabled = False
        Plot3D()
    End Sub

    ''' <summary>
    ''' Sets both backgrounds transparent and redraws, unless both already are.
    ''' </summary>
    Private Sub 透明ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 透明ToolStripMenuItem.Click
        If DrawBackColor <> Color.Transparent Or DrawBackColor2 <> Color.Transparent Then
            DrawBackColor = Color.Transparent : DrawBackColor2 = Color.Transparent : Plot3D()
        End If
    End Sub

End Class
