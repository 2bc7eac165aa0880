''' <summary>Polynomials, interpolation, fitting, transforms and continued fractions.</summary>
Public Class PolyTests

    <Fact>
    Public Sub PolynomialAlgebra()
        Run("pp=[1,-3,2]") : Run("pq=[1,-1]")
        ' Coefficients run from the highest power down, so pp is x^2-3x+2 = (x-1)(x-2) and pq is
        ' x-1. The test relies on names defined by one Run call still existing in the next. Since
        ' pq divides pp exactly, the quotient is x-2, the remainder is 0 and the common factor is
        ' x-1.
        Assert.Contains("pp/pq=x-2", Run("polydiv(pp,pq)"))
        ' (x^2-3x+2)(x-1) expands to x^3-3x^2+2x-x^2+3x-2 = x^3-4x^2+5x-2.
        Assert.Contains("pp*pq=x^3-4*x^2+5*x-2", Run("polymul(pp,pq)"))
        Assert.Contains("pq+pp=x^2-2*x+1", Run("polyadd(pq,pp)"))
        Assert.Contains("pp%pq=0", Run("polymod(pp,pq)"))
        Assert.Contains("(pp,pq)=x-1", Run("polyfactors(pp,pq)"))
        Assert.Matches("ans =\s*\[ 1\.0+ \]", Run("polysturm(pp,1.5)"))
    End Sub

    <Fact>
    Public Sub RootsIncludeComplexAndRepeatedFactors()
        ' pr expands from (x-1)^2(x-2)(x-3), so the repeated root must come back as a squared
        ' factor. pc is 2x^2+8, which has no real root, so the leading 2 stays outside the unsplit
        ' x^2+4.
        Run("pr=[1,-7,17,-17,6]") : Run("pc=[2,0,8]")
        Assert.Contains("ans = ""(x-1)^2*(x-2)*(x-3)""", Run("polyroots2(pr)"))
        Assert.Contains("ans = ""2*(x^2+4)""", Run("polyroots2(pc)"))
        Assert.Contains("=(x-1)^2*(x-2)*(x-3)", Run("polyfactors(pr)"))
    End Sub

    <Fact>
    Public Sub RootsByCompanionEigenvalues()
        Run("pe=[1,-3,2]") : Run("pw=[1,0,1]")
        ' x^2-3x+2 has roots 2 and 1, and they are expected in that order after the console's
        ' heading text.
        Assert.Matches("方程:x\^2-3\*x\+2=0 的根如下\s+x\(1\)= 2\s+x\(2\)= 1", Run("polyroot(pe)"))
        ' pw is x^2+1, whose roots are the imaginary pair 1i and -1i.
        Assert.Matches("x\(1\)= 1i\s+x\(2\)= -1i", Run("polyroot(pw)"))
        Run("pz=[1,-1,0]")
        ' pz is x^2-x; the trailing \s makes the zero root match only as a whole value.
        Assert.Matches("x\(1\)= 1\s+x\(2\)= 0\s", Run("polyroot(pz)"))
        ' polyroots keeps the zero middle coefficient of x^2+1 in the factor it prints unsplit.
        Assert.Contains("ans = ""(x^2+0*x+1)""", Run("polyroots(pw)"))
    End Sub

    <Fact>
    Public Sub SymbolicPolynomials()
        ' sf and sg are expression strings, not coefficient rows; polymatrix turns sf back into
        ' the descending coefficients [1,-3,2] that pp uses above.
        Run("sf ""x^2-3*x+2""") : Run("sg ""x-1""")
        Assert.Contains("ans = ""(x-1)*(x-2)""", Run("polyroots(sf)"))
        Assert.Matches("ans =\s*\[ 1\.0+ +-3\.0+ +2\.0+ \]", Run("polymatrix(sf)"))
        Assert.Contains("ans = ""x-2""", Run("polydiv(sf,sg)"))
    End Sub

    <Fact>
    Public Sub ZeroDivisorIsRefused()
        Run("pn=[1,-3,2]") : Run("pz=[0,0]")
        ' A divisor whose coefficients are all zero is answered with a message, not a quotient.
        Assert.Contains("第二个多项式矩阵全为0元素", Run("polydiv(pn,pz)"))
    End Sub

    <Fact>
    Public Sub PolynomialFamilies()
        ' Worked values: P2 = (3x^2-1)/2; T3(0.5) = 4·0.125-3·0.5 = -1; B2 = x^2-x+1/6; and the
        ' degree-1 Laguerre with parameter 2 is -x+2+1.
        Assert.Contains("ans = ""1.5*x^2-0.5""", Run("polylegendre(2)"))
        Assert.Matches("ans =\s*\[-1\.0+ \]", Run("polychebyshevt(3,0.5)"))
        Assert.Contains("ans = ""x^3+3*x^2+x""", Run("polytouchard(3)"))
        Assert.Contains("ans = ""x^2-x""", Run("polyeuler(2)"))
        Assert.Contains("ans = ""x^2-x+0.166666666666667""", Run("polybernoulli(2)"))
        Assert.Contains("ans = ""-x+3""", Run("polylaguerre2(1,2)"))
    End Sub

    <Fact>
    Public Sub Interpolation()
        ' iy is x^2+x+1 at 0, 1 and 2, so an exact method gives 2.25+1.5+1 = 4.75 at 1.5.
        Run("ix=[0,1,2]") : Run("iy=[1,3,7]")
        Assert.Matches("ans =\s*\[ 4\.75000000000000 \]", Run("interpolationlagrange(ix,iy,1.5)"))
        ' 5 is the straight line through (1,3) and (2,7) taken at 1.5, not the quadratic value.
        Assert.Matches("ans =\s*\[ 5\.0+ \]", Run("interpolationpolynomial(ix,iy,1.5,1)"))
        ' 1 and 5 are the slopes 2x+1 of the quadratic at the ends 0 and 2, so the spline
        ' reproduces it exactly.
        Assert.Matches("ans =\s*\[ 4\.75000000000000 \]", Run("interpolationspline(ix,iy,1,5,1.5)"))
        Assert.Matches("ans =\s*\[ 4\.75000000000000 \]", Run("interpolationhermite(ix,iy,1.5)"))
        ' With control points (0,1),(1,3),(2,7), x = 2t puts 1.5 at t = 0.75, and
        ' 0.0625·1+0.375·3+0.5625·7 = 5.125.
        Assert.Matches("ans =\s*\[ 5\.12500000000000 \]", Run("interpolationbezier(ix,iy,1.5)"))
    End Sub

    <Fact>
    Public Sub InterpolationErrors()
        Run("ia=[0,1,2]") : Run("ib=[1,3]") : Run("ic=[0,1,1]") : Run("id=[1,3,7]")
        ' ib has two values against three in ia; ic repeats x = 1; and 3 lies outside the Bezier's
        ' x range 0 to 2.
        Assert.Contains("前2个矩阵参数的维数不一致", Run("interpolationlagrange(ia,ib,1.5)"))
        Assert.Contains("插值失败", Run("interpolationlagrange(ic,id,1.5)"))
        Assert.Contains("插值失败", Run("interpolationbezier(ia,id,3)"))
    End Sub

    <Fact>
    Public Sub InterpolationCodeRunsAsUserFunction()
        Dim x(,) As Double = {{0, 1, 2, 3}}, y(,) As Double = {{1, 3, 7, 13}}
        Dim dir As String = Main.ApplicationDirectoryName & "DefineFunction\VBNET\"
        IO.Directory.CreateDirectory(dir)
        ' y is again x^2+x+1, so 2.5 gives 6.25+2.5+1 = 9.75. The call below depends on the
        ' console loading interpolation from this folder.
        IO.File.WriteAllText(dir & "interpolation.vb", Main.Run_Function.Math_Matrix_InterpolationFunctionCode(x, y, 1, 0.0000000001, 2))
        Try
            Assert.Matches("iv =\s*\[ 9\.75000000000000 \]", Run("iv=interpolation(2.5)"))
        Finally
            ' Deleting in Finally keeps a failed assertion from leaving interpolation defined for
            ' later tests.
            IO.File.Delete(dir & "interpolation.vb")
        End Try
    End Sub

    <Fact>
    Public Sub Fitting()
        Run("lx=[0,1,2,3]") : Run("ly=[1,3,5,7]") : Run("lz=[1.1,2.9,5.2,6.8]")
        ' ly is exactly 1+2x; linefit writes the constant first, while polyfit writes the highest
        ' power first.
        Assert.Contains("ans = ""1+2*x""", Run("linefit(lx,ly)"))
        Assert.Contains("""2*x+1""", Run("polyfit(lx,ly,1)"))
        ' lz is noisy, so the least-squares quadratic has rounded coefficients. The four-argument
        ' form is expected to print only the linear and constant terms of that fit.
        Assert.Contains("""-0.05*x^2+2.09*x+1.04""", Run("polyfit(lx,lz,2)"))
        Assert.Contains("""2.09*x+1.04""", Run("polyfit(lx,lz,2,1)"))
        Run("lw=[0,2,4,6]")
        ' lw is exactly 2x, and the zero constant term is left out of the text.
        Assert.Contains("""2*x""", Run("polyfit(lx,lw,1)"))
        Run("lf ""x^2""")
        Dim fitted As String = Run("lq=fit2(lf,0,1,2)")
        ' The regex takes whatever precedes *x^2 in the lq text, so the x^2 term must be printed
        ' first. Its coefficient is compared to 1 to ten decimal places.
        Assert.Equal(1.0, CDbl(System.Text.RegularExpressions.Regex.Match(fitted, "lq = ""([^*]+)\*x\^2").Groups(1).Value), 10)
        ' Off the unit interval, and by Legendre polynomials, x^2 is fitted by x^2 too.
        fitted = Run("lq=fit2(lf,0,2,2)")
        Assert.Equal(1.0, CDbl(System.Text.RegularExpressions.Regex.Match(fitted, "lq = ""([^*]+)\*x\^2").Groups(1).Value), 10)
        fitted = Run("lq=fit(lf,0,1,2)")
        Assert.Equal(1.0, CDbl(System.Text.RegularExpressions.Regex.Match(fitted, "lq = ""([^*]+)\*x\^2").Groups(1).Value), 10)
    End Sub

    <Fact>
    Public Sub Transforms()
        Run("tx=[1,0;2,0;3,0;4,0]")
        ' Each row of tx is a real and imaginary pair. For 1,2,3,4 the sums over e^(-2πikn/4) are
        ' 10, -2+2i, -2 and -2-2i.
        Assert.Matches("10\.0+ +0\.0+\s+-2\.0+ +2\.0+\s+-2\.0+ +0\.0+\s+-2\.0+ +-2\.0+ \]", Run("dft(tx)"))
        Run("tf=fft(tx)")
        ' Applying ifft to the fft result must give back the four original rows.
        Assert.Matches("\[ 1\.0+ +0\.0+\s+2\.0+ +0\.0+\s+3\.0+ +0\.0+\s+4\.0+ +0\.0+ \]", Run("ifft(tf)"))
        Run("ty=[1,0;2,0;3,0]")
        ' ty has three rows where fft was given four. dft rejects 9 as its second argument, and
        ' the message quotes the 9.
        Assert.Contains("请检查输入的格式", Run("fft(ty)"))
        Assert.Contains("数字变量超出范围:9", Run("dft(ty,9)"))
    End Sub

    <Fact>
    Public Sub FourierSeries()
        Run("sx ""x""")
        ' For f(x) = x over (0,2π), a0 = (1/π)∫x dx = 2π and b1 = (1/π)∫x sin x dx = -2, which
        ' match the first two rows expected.
        Assert.Matches("ans =\s*\[ 6\.28318530717958 +0\.0+\s+0\.0+ +-2\.0+\s", Run("fser(sx,3)"))
    End Sub

    <Fact>
    Public Sub ContinuedFraction()
        ' 3.245 = 649/200 = 3+49/200, then 200/49 = 4+4/49, 49/4 = 12+1/4 and 4/1 = 4, giving
        ' [3;4,12,4].
        Assert.Matches("ans =\s*\[ 3\.0+ +4\.0+ +12\.0+ +4\.0+ \]", Run("continuefraction(3.245)"))
    End Sub
End Class
