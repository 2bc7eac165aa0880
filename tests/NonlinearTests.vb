''' <summary>
''' Through the matrix console: integration, roots, nonlinear systems and fits, optimisation,
''' ODEs and implicit plots, each by the ClassMatrix members or the Calculator\ code templates
''' compiled by RunCode.
''' </summary>
Public Class NonlinearTests

    ' The numbers of the last matrix the console printed, row by row.
    Private Shared Function Values(ByVal shown As String) As Double()
        Dim found As System.Text.RegularExpressions.MatchCollection =
            System.Text.RegularExpressions.Regex.Matches(shown.Substring(shown.LastIndexOf("["c)), "-?\d+\.\d+(E[-+]\d+)?")
        Dim result(found.Count - 1) As Double
        For i As Integer = 0 To found.Count - 1
            result(i) = CDbl(found(i).Value)
        Next
        Return result
    End Function

    Private Shared Sub Near(ByVal expected() As Double, ByVal shown As String, ByVal tolerance As Double)
        Dim actual() As Double = Values(shown)
        Assert.True(expected.Length = actual.Length, shown)
        For i As Integer = 0 To expected.Length - 1
            Assert.True(Math.Abs(expected(i) - actual(i)) <= tolerance, shown)
        Next
    End Sub

    ' The plot form the last command opened (its timer shows it), closed again.
    Private Shared Function OpenedPlot(Of T As Form)() As T
        For k As Integer = 1 To 200
            Application.DoEvents()
            For Each f As Form In Application.OpenForms
                If TypeOf f Is T Then
                    f.Close()
                    Return f
                End If
            Next
            Threading.Thread.Sleep(10)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub Integration()
        Run("nlf ""x^2""") : Run("nlg ""exp(-x)""")
        ' integral with finite bounds is Romberg, with an infinite one Gauss–Laguerre.
        Assert.Contains("[ 2.66666666666667 ]", Run("integral(nlf,0,2)"))
        Assert.Contains("[ 1.00000000000000 ]", Run("integral(nlg,0,inf)"))
        Assert.Contains("[ 0.36787944117144 ]", Run("integralgausslaguerre(nlg,x,1,inf)"))
        Assert.Contains("[ 2.66666666666667 ]", Run("integralgauss2(nlf,0,2)"))
        Assert.Contains("[ 2.66666666666667 ]", Run("integralcortez(nlf,x,0,2,1)"))
        Near({1 / 3}, Run("integralgausschebyshev(nlf,0,1,1000)"), 0.000001)
        Run("nls ""sin(t)""")
        Near({2}, Run("integralcortez(nls,t,0,3.14159265358979,40)"), 0.00000000001)
        Near({2}, Run("integraldiff(nls,0,3.14159265358979,200,t)"), 0.00000000001)
        Near({2}, Run("integralgauss2(nls,t,0,3.14159265358979)"), 0.00000000000001)
        Run("nli ""x""")
        Near({2}, Run("integralgaussadapt(nli,0,2)"), 0.00000000000001)
        Near({2}, Run("integralgausslobatto(nli,0,2)"), 0.00000000000001)
        ' A -inf limit reflects the integrand, x^2 keeping its sign, and limits that run downwards
        ' negate: e^x(1-x^2) from 0 to -inf is 1, e^x(1+x^2) from -inf to 0 is 3.
        Run("nlneg ""exp(x)*(1-x^2)""") : Run("nlsq ""exp(x)*(1+x^2)""")
        Near({1}, Run("integral(nlneg,0,-inf)"), 0.000000001)
        Near({3}, Run("integral(nlsq,-inf,0)"), 0.000000001)
        ' Bounds in the other variable: x from 0 to y, y from 0 to 1 gives 1/6. Names follow their
        ' bounds: s·t over [0,1]×[0,2], x over y in [0,1] and x in [0,2], t·t with y up to t.
        Run("nlxv ""x""") : Run("nlst ""s*t""") : Run("nltv ""t""")
        Near({1 / 6}, Run("integralxy(nlxv,0,y,0,1)"), 0.000000001)
        Near({1}, Run("integralxy(nlst,0,1,0,2,50,s,t)"), 0.000000001)
        Near({2}, Run("integralxyz(nlxv,0,1,0,2,0,1,25,y,x)"), 0.000000001)
        Near({1 / 3}, Run("integralxyz(nltv,0,1,0,t,0,1,25,t)"), 0.000000001)
    End Sub

    <Fact>
    Public Sub RootsOfOneEquation()
        Run("nlr ""x^2-2""")
        Near({1.4142135623731, 0}, Run("solverootnewton2(nlr,x,1)"), 0.000000000001)
        Near({1.4142135623731, 0}, Run("solverootsteffensen(nlr,x,1)"), 0.000000000001)
        ' The grid from a start with a decimal point, in steps of (2.5-0.5)/100.
        Near({1.42, 0.0164}, Run("solverootsearchx(nlr,0.5,2.5)"), 0.000000001)
        ' Without data every root in the interval is a column; with data each column gets its root.
        Near({-1.4142135623731, 1.4142135623731, 0, 0}, Run("solveimplicitfunction(nlr,x,2,-2,100,100,1e-12)"), 0.000000000001)
        Run("nli ""x^2-nla""") : Run("nla=[1,4,9]")
        Near({1, 4, 9, 1, 2, 3, 0, 0, 0}, Run("solveimplicitfunction(nli,x,10,0,100,100,1e-12,nla)"), 0.000000000001)
    End Sub

    <Fact>
    Public Sub NonlinearSystems()
        Run("nlq ""x^2+y^2-4,x-y""") : Run("nlv ""x,y""") : Run("nlx0=[1,1]")
        For Each command As String In {"nlinsolvelm", "nlinsolvelm2", "nlinsolvebfs", "nlinsolvebsm", "nlinsolvedt4"}
            Near({1.4142135623731, 1.4142135623731}, Run(command & "(nlq,nlv,nlx0)"), 0.00000001)
        Next
        ' The swarm and the genetic search may end at either root.
        For Each command As String In {"nlinsolvepso", "nlinsolvepso2", "nlinsolvega"}
            Dim v() As Double = Values(Run(command & "(nlq,nlv,nlx0)"))
            Assert.True(Math.Abs(Math.Abs(v(0)) - 1.4142135623731) < 0.000001 AndAlso Math.Abs(v(0) - v(1)) < 0.000001, command)
        Next
        ' The grid searched downwards, from (4, 4) to (0, 0), meets x + y = 3 and x - y = 1 at (2, 1).
        Run("nlg1 ""x+y-3""") : Run("nlg2 ""x-y-1""")
        Near({2, 1, 0}, Run("solverootsearchxy(nlg1,nlg2,4,4,0,0)"), 0.000001)
    End Sub

    <Fact>
    Public Sub NonlinearFits()
        ' y ≈ a·exp(b·t); the least-squares parameters are a = 1.00096038642 and b = 0.99978941604.
        Run("nlt=[1;2;3;4;5]") : Run("nly=[2.7;7.4;20.1;54.6;148.4]") : Run("nltd=[1,2.7;2,7.4;3,20.1;4,54.6;5,148.4]")
        Run("nlm ""a*exp(b*t)""") : Run("nlres ""a*exp(b*t)-w""") : Run("nlp ""a,b""") : Run("nlvt ""t""") : Run("nlvw ""t,w""")
        Dim fit() As Double = {1.00096038642, 0.99978941604}
        Near(fit, Run("nlinfit(nlm,nlvt,nlt,nly,nlp,1)"), 0.00000001)
        Near(fit, Run("nlinfitlm(nlres,nlvw,nltd,nlp,1)"), 0.00000001)
        Near(fit, Run("nlinfitpso(nlm,nlp,nlvt,nly,nlt,1)"), 0.000001)
        Near(fit, Run("nlinfitga(nlm,nlp,nlvt,nlt,nly,1)"), 0.000001)
    End Sub

    <Fact>
    Public Sub Optimisation()
        ' Two minima, (±1, 0): the start matrix picks the left one.
        Run("nlo ""(x^2-1)^2+y^2""") : Run("nlov ""x,y""") : Run("nlo0=[-2,0.5]")
        Near({-1, 0}, Run("minrosenbrock(nlo,nlov,nlo0)"), 0.00001)
        ' x² + y² subject to x + y - 1 ≥ 0.
        Run("nlh ""x^2+y^2""") : Run("nlc ""x+y-1""")
        Near({0.5, 0.5}, Run("nlinprog(nlh,nlc,nlov)"), 0.00001)
        ' Minimising -3x-2y under x+y <= 4, x+3y <= 6 reports the minimum itself.
        Run("nla=[1,1;1,3]") : Run("nlb=[4;6]") : Run("nlm=[-3,-2]") : Run("nlt=[-1;-1]")
        Assert.Contains("min(f)=0-3*x(0)-2*x(1)=-12", Run("linprog(nla,nlb,nlm,nlt,-1)"))
        ' The same rows as x+y <= 4, x+3y >= 6 (type 1); x+3y >= 13 leaves none.
        Run("nlk=[3,2]") : Run("nlg=[-1;1]") : Run("nlb2=[4;13]")
        Assert.Contains("max(f)=0+3*x(0)+2*x(1)=11", Run("linprog(nla,nlb,nlk,nlg)"))
        Assert.Contains("目标函数无解!", Run("linprog(nla,nlb2,nlk,nlg)"))
    End Sub

    <Fact>
    Public Sub DifferentialEquations()
        ' The names of the unknown and of x are looked up as variables first, so they are unused ones.
        Run("nlu ""nlyu""")
        ' Rows: u at every step, then x.
        Dim rk4() As Double = Values(Run("diffequationrk4(nlu,nlyu,1,0,1,10,nlxu)"))
        Assert.Equal(22, rk4.Length)
        Assert.Equal(2.71827974413517, rk4(10), 12)
        Assert.Equal(1.0, rk4(21), 12)
        Dim rkf() As Double = Values(Run("diffequationrkf45(nlu,nlyu,1,0.1,0,1,nlxu)"))
        Assert.Equal(Math.E, rkf(rkf.Length \ 2 - 1), 7)
        ' u'' + u = 0, u(0) = 0, u(π/2) = 1 is sin; at π/6 it is ½.
        Run("nl0 ""0""") : Run("nl1 ""1""")
        Near({0.5}, Run("diffequationcentraldiff(nl0,nl0,nl1,0,1,0,1.5707963267949,0.5235987755983)"), 0.000001)
    End Sub

    <Fact>
    Public Sub ImplicitPlots()
        Run("nlcircle ""x^2+y^2-4""")
        Run("plotimplicit2(nlcircle,-3,3)")
        Dim curve As plugin.FormPlot = OpenedPlot(Of plugin.FormPlot)()
        Assert.NotNull(curve)
        Assert.True(curve.Matrix_x(0).K1.Length > 100)
        For i As Integer = 0 To curve.Matrix_x(0).K1.Length - 1
            Assert.Equal(2, Math.Sqrt(curve.Matrix_x(0).K1(0, i) ^ 2 + curve.Matrix_y(0).K1(0, i) ^ 2), 2)
        Next
        Run("nlsphere ""x^2+y^2+z^2-1""")
        Run("plotimplicit3(nlsphere,-1.5,1.5,10,-1.5,1.5,10,-1.5,1.5,10,4)")
        Dim surface As plugin.FormPlot3D = OpenedPlot(Of plugin.FormPlot3D)()
        Assert.NotNull(surface)
        Assert.Equal(0, surface.Matrix_X(0).K1.Length Mod 3)
        For i As Integer = 0 To surface.Matrix_X(0).K1.Length - 1
            Assert.Equal(1, Math.Sqrt(surface.Matrix_X(0).K1(0, i) ^ 2 + surface.Matrix_Y(0).K1(0, i) ^ 2 + surface.Matrix_Z(0).K1(0, i) ^ 2), 3)
        Next
        Run("nlnone ""x^2+y^2+5""")
        Assert.Contains("无法绘制图形", Run("plotimplicit2(nlnone,-3,3)"))
    End Sub

    <Fact>
    Public Sub ErrorPaths()
        ' An expression that does not compile: RunCode's compiler message, for a template and for a
        ' member, followed by the command's own failure message.
        Run("nlbad ""x^2+nlundefined""") : Run("nlbv ""x""")
        Dim shown As String = Run("integralromberg(nlbad,0,1)")
        Assert.Contains("Error:", shown)
        Assert.Contains("nlundefined", shown)
        shown = Run("nlinsolvelm(nlbad,nlbv,1)")
        Assert.Contains("nlundefined", shown)
        Assert.Contains("求解失败", shown)
        ' Methods that do not converge say so: x² + 1 has no real root.
        Run("nlnoroot ""x^2+1""")
        Assert.Contains("求解失败", Run("nlinsolvelm(nlnoroot,nlbv,1)"))
        Assert.Contains("求解失败", Run("nlinsolvebsm(nlnoroot,nlbv,1)"))
        Assert.Contains("执行出错", Run("solverootnewton2(nlnoroot,x,1)"))
        Assert.Contains("请仔细检查你的输入是否有误", Run("solverootsteffensen(nlnoroot,x,1)"))
        ' Three steps of at most 0.1 do not reach x = 1.
        Run("nlexp ""nlye""")
        Assert.Contains("运行失败", Run("diffequationrkf45(nlexp,nlye,1,0.1,0,1,nlxe,0.1,0,1e-8,3)"))
    End Sub
End Class
