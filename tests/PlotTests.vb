''' <summary>
''' The plot commands typed into the console and the windows they open (FormPlot, FormFPlot,
''' FormPlot3D), and the find, about and plot-data windows opened from FormNumber's menus.
''' </summary>
Public Class PlotTests

    ''' <summary>Types a line (or runs an action) and returns the window that opened after it.</summary>
    Private Function Opens(ByVal line As String, Optional ByVal action As Action = Nothing) As Form
        ' Windows already open are recorded first, so a window counts as new only if it is absent
        ' from this list; a window left open by an earlier test is never returned.
        Dim before As New List(Of Form)
        For Each f As Form In Application.OpenForms
            before.Add(f)
        Next
        ' With an action the line is ignored, which is why the menu tests pass an empty string
        ' with a PerformClick delegate.
        If action Is Nothing Then Run(line) Else action()
        ' plot and fplot show their window from a 24 ms timer.
        For i As Integer = 1 To 300
            ' Checked before messages are pumped, so a window already shown is returned at once;
            ' otherwise 300 rounds of DoEvents and a 10 ms sleep, about three seconds, give the
            ' timer time to fire.
            For Each f As Form In Application.OpenForms
                If Not before.Contains(f) Then Return f
            Next
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
        Return Nothing
    End Function

    Private Sub Pairs()
        ' y = x² at x = 0..3, so the value at index 3 is 9.
        Run("px=[0,1,2,3]")
        Run("py=[0,1,4,9]")
    End Sub

    <Fact>
    Public Sub PlotAndPlotpolarOpenFormPlot()
        Pairs()
        Dim p As plugin.FormPlot = Opens("plot(px,py)")
        ' plot and plotpolar open the same FormPlot type and differ here only by IsPlotLine.
        Assert.True(p.IsPlotLine)
        Assert.Equal(9.0, p.Matrix_y(0).K1(0, 3))
        p.Dispose()
        p = Opens("plotpolar(px,py)")
        Assert.False(p.IsPlotLine)
        p.Dispose()
    End Sub

    <Fact>
    Public Sub FplotDrawsPairsTogetherAndSubplotApart()
        Pairs()
        ' Four matrices make two (x, y) pairs; subplot with the same arguments opens a FormFPlot
        ' too, told apart by Number.
        Dim f As plugin.FormFPlot = Opens("fplot(px,py,px,px)")
        Assert.True(f.Number)
        ' The pairs arrive last first.
        Assert.Equal({"px", "py"}, {f.y(0).Name, f.y(1).Name})
        Assert.NotNull(f.PictureBox_Plot.Image)
        f.Dispose()
        f = Opens("subplot(px,py,px,px)")
        Assert.False(f.Number)
        Assert.NotNull(f.PictureBox_Plot.Image)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PlotOfAnExpressionIsComputedThroughRunCode()
        Run("pf ""x^2""")
        ' Values 100 at index 0 and 0 at index 10 put x = -10 and x = 0 there, a grid of step 1;
        ' plot's 81 at index 19 is x = 9 on the same grid.
        Dim f As plugin.FormFPlot = Opens("fplot(pf)")
        Assert.Equal("x^2", f.xyName(0))
        ' x runs over -10..10.
        Assert.Equal(100.0, f.y(0).K1(0, 0))
        Assert.Equal(0.0, f.y(0).K1(0, 10))
        f.Dispose()
        Dim p As plugin.FormPlot = Opens("plot(pf)")
        Assert.Equal(81.0, p.Matrix_y(0).K1(0, 19))
        p.Dispose()
        ' An expression over 80 characters is cut between terms, not inside exp.
        Run("pl ""1000000+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+1""")
        p = Opens("plot(pl)")
        ' Index 10 is x = 0, where each of the twelve exp(x) terms is 1: 1000000 + 12 + 1.
        Assert.Equal(1000013.0, p.Matrix_y(0).K1(0, 10))
        p.Dispose()
    End Sub

    <Fact>
    Public Sub GeoplotDrawsTheCurveWithTangentAndNormal()
        Run("pf ""x^2""")
        Dim f As plugin.FormFPlot = Opens("geoplot(pf,-2,3)")
        Assert.True(f.Number)
        Assert.Equal("x^2", f.xyName(0))
        ' At x0 - 10 = -12: the curve 144, the tangent -4*(x+2)+4 and the normal (x+2)/4+4.
        Assert.Equal(144.0, f.y(0).K1(0, 0), 6)
        ' x + 2 = -10 and the slope at -2 is 2·(-2) = -4, so the tangent is 40 + 4 = 44 and the
        ' normal -2.5 + 4 = 1.5.
        Assert.Equal(44.0, f.y(1).K1(0, 0), 6)
        Assert.Equal(1.5, f.y(2).K1(0, 0), 6)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub DataplotDrawsAgainstIndexOrBins()
        Run("dv=[5,1;4,9]")
        Dim f As plugin.FormFPlot = Opens("dataplot(dv)")
        ' One x per element, 1 to 4, for the four values of the 2×2 matrix.
        Assert.Equal(New Double(,) {{1, 2, 3, 4}}, f.x(0).K1)
        Assert.Equal("dv", f.y(0).Name)
        f.Dispose()
        Run("de=[0,2,5,10]")
        f = Opens("dataplot(dv,de)")
        ' Bin midpoints against the counts in [0,2), [2,5), [5,10).
        Assert.Equal(New Double(,) {{1, 3.5, 7.5}}, f.x(0).K1)
        Assert.Equal(New Double(,) {{1, 1, 2}}, f.y(0).K1)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SurfContourAndPlot3OpenFormPlot3D()
        Run("sx=[0,1;0,1]")
        Run("sy=[0,0;1,1]")
        Run("sz=[0,1;1,2]")
        Dim p As plugin.FormPlot3D = Opens("surf(sx,sy,sz)")
        ' surf draws type 2, the cloud item raises it to 3, contour is 4 and plot3 is 0.
        Assert.Equal(2, p.DrawType(0))
        ' The object's menu 面图 > 云图 > 开启 adds the cloud fill and offers 关闭.
        Dim item As ToolStripMenuItem = p.ContextMenuStrip1.Items(p.ContextMenuStrip1.Items.Count - 1)
        ' The last context item, its fourth submenu, that one's second, then its first entry; item
        ' is reassigned so the text check reads the clicked entry.
        item = CType(CType(item.DropDownItems(3), ToolStripMenuItem).DropDownItems(1), ToolStripMenuItem).DropDownItems(0)
        item.PerformClick()
        Assert.Equal(3, p.DrawType(0))
        Assert.Equal("关闭", item.Text)
        p.Dispose()
        p = Opens("contour(sx,sy,sz)")
        Assert.Equal(4, p.DrawType(0))
        p.Dispose()
        p = Opens("plot3(sx,sy,sz)")
        Assert.Equal(0, p.DrawType(0))
        p.Dispose()
    End Sub

    <Fact>
    Public Sub ThreeDPlotMessageEndsItsLine()
        Run("sx=[0,1;0,1]")
        Run("sy=[0,0;1,1]")
        ' Carriage returns are dropped so the check holds whether lines end in CR LF or LF alone.
        Assert.EndsWith("此函数接收的参数个数必须是3的整数倍" & vbLf, Run("surf(sx,sy)").Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub FplotErrorsGiveTheHelpMessage()
        Pairs()
        ' An odd argument count and an undefined name give the same help message.
        Assert.Contains("本函数使用出错.请使用help(fplot)命令进行详细查询其用法", Run("fplot(px,py,px)"))
        Assert.Contains("本函数使用出错.请使用help(fplot)命令进行详细查询其用法", Run("fplot(px,py,nothere,py)"))
    End Sub

    <Fact>
    Public Sub FindSelectsTheNextMatchInAnyCase()
        Run("findword=[7]")
        Dim box As RichTextBox = Main.RichTextBox_math1
        ' The eight selected characters become the find window's initial text.
        box.Select(box.Text.LastIndexOf("findword=[7]"), 8)
        Dim f As plugin.FormFind = Opens("", AddressOf Main.ToolStripMenuItem9.PerformClick)
        Assert.Equal("findword", f.findTxe)
        ' Owned by the main window, it stays in front of it when chosen again.
        Assert.Same(Main, f.Owner)
        f.TextBox_Find.Text = "FINDWORD"
        f.Button_Find.PerformClick()
        ' The command's own "findword" is selected, so the match found is the next one, in the
        ' echoed line, reached despite the upper-case query.
        Assert.Equal(box.Text.LastIndexOf("findword ="), box.SelectionStart)
        Assert.Equal("findword", box.SelectedText)
        f.Button_Close.PerformClick()
        ' Shown again, a new window takes the new selection.
        box.Select(box.Text.LastIndexOf("[7]"), 3)
        f = Opens("", AddressOf Main.ToolStripMenuItem9.PerformClick)
        Assert.Equal("[7]", f.findTxe)
        f.Dispose()
        box.Select(box.TextLength, 0)
    End Sub

    <Fact>
    Public Sub BothAboutItemsShowTheTitle()
        For Each item As ToolStripMenuItem In {Main.关于本程序ToolStripMenuItem, Main.关于本程序ToolStripMenuItem1}
            Dim f As plugin.FormDescription = Opens("", AddressOf item.PerformClick)
            Assert.Equal(Main.Text, f.Label_Name.Text)
            f.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub PlotDataReadsClickedPointsAfterCalibration()
        Dim f As plugin.FormPlotData = Opens("", AddressOf Main.ToolStripMenuItem20.PerformClick)
        f.PictureBox_Image.Image = New Drawing.Bitmap(200, 200)
        f.TextBox_X1.Text = "0" : f.TextBox_X2.Text = "10"
        f.TextBox_Y1.Text = "0" : f.TextBox_Y2.Text = "100"
        Dim click As Reflection.MethodInfo = GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' X1, X2, Y1, Y2 and then two points.
        For Each p As Drawing.Point In {New Drawing.Point(20, 0), New Drawing.Point(180, 0), New Drawing.Point(0, 180), New Drawing.Point(0, 20), New Drawing.Point(100, 100), New Drawing.Point(60, 140)}
            ' OnMouseClick is protected, so reflection raises the PictureBox's click handlers as a
            ' real click would.
            click.Invoke(f.PictureBox_Image, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
        Next
        ' X spans pixels 20 to 180 for 0 to 10 and Y spans 180 up to 20 for 0 to 100: (100,100)
        ' gives 80/160·10 = 5 and 80/160·100 = 50, and (60,140) gives 2.5 and 25.
        Assert.Equal("[5,50;2.5,25]", f.TextBox_Data.Text)
        f.Dispose()
    End Sub
End Class
