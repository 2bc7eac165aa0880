''' <summary>
''' Special functions, distributions, statistics and random numbers (ClassMatrix.Special), typed into
''' the matrix console. Expected values are the known ones, to the digits the console shows.
''' </summary>
Public Class SpecialFunctionTests

    <Fact>
    Public Sub SpecialFunctionsJob()
        ' Γ(5) = 4! = 24. With two arguments the expected value is 1-e^-1, the regularized lower
        ' incomplete gamma P(1,1).
        Assert.Contains("[ 24.0000000000000 ]", Run("gamma(5)"))
        Assert.Contains("[ 0.63212055882855 ]", Run("gamma(1,1)"))
        ' ln 24 = 3.17805…, matching Γ(5) above.
        Assert.Contains("[ 3.17805383034795 ]", Run("lngamma(5)"))
        Assert.Contains("[ 0.28468287047291 ]", Run("lngamma(2.5)"))
        ' B(2,3) = Γ(2)Γ(3)/Γ(5) = 2/24 = 1/12, and B(2,4) = 6/120 = 0.05.
        Assert.Contains("[ 0.08333333333333 ]", Run("beta(2,3)"))
        ' A number with a column keeps the column's shape: B(2,3) and B(2,4).
        Run("sfcol=[3;4]")
        Assert.Matches("\[ 0\.08333333333333\s*\n\s*0\.05000000000000 \]", Run("beta(2,sfcol)"))
        Assert.Contains("[ 0.84270079294971 ]", Run("erf(1)"))
        Run("sfneg=[-1]")
        ' erf is odd, so erf(-1) = -erf(1), and erfc(-1) = 1+erf(1).
        Assert.Contains("[-0.84270079294971 ]", Run("erf(sfneg)"))
        Assert.Contains("[ 1.84270079294971 ]", Run("erfc(sfneg)"))
        Assert.Contains("[ 0.53807950691276 ]", Run("dawson(1)"))
        Assert.Contains("[ 0.76519768655796 ]", Run("bessel(0,1)"))
        Assert.Contains("[ 1.64493406684823 ]", Run("zeta(2)"))
        Assert.Contains("[ 0.13529241631288 ]", Run("ai(1)"))
        Assert.Contains("[ 1.20742359495287 ]", Run("bi(1)"))
        Assert.Contains("[ 0.94608307036718 ]", Run("integralsin(1)"))
        Assert.Contains("[ 0.33740392290096 ]", Run("integralcos(1)"))
        Assert.Contains("[ 1.89511781635594 ]", Run("integralexp(1)"))
        ' ψ(1) is minus the Euler–Mascheroni constant.
        Assert.Contains("[-0.57721566490153 ]", Run("digamma(1)"))
        ' The median of a unit-scale gamma with shape 2 is 1.678. inversebeta returns 0.4 because
        ' I_0.4(2,3) = 0.5248, the value betadistribution(0.4,2,3) gives below.
        Assert.Contains("[ 1.67834699001666 ]", Run("inversegamma(0.5,2)"))
        Assert.Contains("[ 0.40000000000000 ]", Run("inversebeta(2,3,0.5248)"))
        ' B4 = -1/30.
        Assert.Contains("[-0.03333333333333 ]", Run("bernoullinumber(4)"))
        ' Ten terms of 1 - 1/2 + 1/3 - ... reach ln 2 = 0.6931... only through Euler's transform.
        Run("spseries=[1,-0.5,0.3333333333333333,-0.25,0.2,-0.1666666666666667,0.1428571428571429,-0.125,0.1111111111111111,-0.1]")
        Assert.Contains("[ 0.6931", Run("eulersum(spseries)"))
        ' seqf iterates x/2+1 from 0; an expression over 80 characters is cut between terms, not
        ' inside sin.
        Run("spsq ""x/2+1+0*x+0*x+0*sin(x)+0*sin(x)+0*sin(x)+0*sin(x)+0*sin(x)+0*sin(x)+0*sin(x)+0*sin(x)""")
        ' The expected values are 0, then 0/2+1 = 1, 1/2+1 = 1.5 and 1.5/2+1 = 1.75. The 0*… terms
        ' only lengthen the expression.
        Assert.Contains("[ 0.00000000000000    1.00000000000000    1.50000000000000    1.75000000000000 ]", Run("seqf(0,spsq,4)"))
    End Sub

    <Fact>
    Public Sub DistributionsJob()
        ' Φ(1) = 0.8413, and nordisp inverts the normal distribution: Φ(1.96) = 0.975.
        Assert.Contains("[ 0.84134474606854 ]", Run("normaldistribution(1)"))
        Assert.Contains("[ 1.95996398454005 ]", Run("nordisp(0.975)"))
        ' 3.84 is close to the 95% point of chi-square with one degree of freedom, which x2disp
        ' returns as 3.8415.
        Assert.Contains("[ 0.94995647875129 ]", Run("x2dis(3.84,1)"))
        Assert.Contains("[ 3.84145882069412 ]", Run("x2disp(0.95,1)"))
        ' 2.228 is the two-sided 95% point of t with 10 degrees of freedom, so studis gives the
        ' central probability, about 0.95, not the one-sided 0.975.
        Assert.Contains("[ 0.94998822818288 ]", Run("studis(2.228,10)"))
        Assert.Contains("[ 2.22813885198627 ]", Run("studisp(0.95,10)"))
        Assert.Contains("[ 0.88888888888888 ]", Run("fdis(3,4,6)"))
        Assert.Contains("[ 4.53367695027524 ]", Run("fdisp(0.95,4,6)"))
        ' P(X≤2) for five fair trials is (1+5+10)/32 = 0.5, a cumulative value.
        ' betadistribution(0.4,2,3) = 1-0.6^4-4·0.4·0.6^3 = 0.5248.
        Assert.Contains("[ 0.50000000000000 ]", Run("binomialdistribution(2,5,0.5)"))
        Assert.Contains("[ 0.52480000000000 ]", Run("betadistribution(0.4,2,3)"))
        Run("sdat=[2,4,4,4,5,5,7,9]")
        Run("spe=[1,2,3,4,5]")
        ' sdat has mean 5 and sample deviation √(32/7) ≈ 2.138. With t = 2.3646 for 7 degrees of
        ' freedom, the half-width is 2.3646·2.138/√8 ≈ 1.787. With a given deviation of 2, it is
        ' 1.96·2/√8 ≈ 1.386.
        Assert.Contains("[ 3.21251208176379    6.78748791823621 ]", Run("normalconfidenceinterval(sdat,0.95)"))
        Assert.Contains("[ 3.61409617565032    6.38590382434968 ]", Run("normalconfidenceinterval(sdat,0.95,2)"))
        ' The mean difference is 5-3 = 2. With deviations 2 and 1.5, the half-width is
        ' 1.96·√(4/8+2.25/5) ≈ 1.910. Without them, the pooled variance 42/11 and t for 11 degrees
        ' of freedom give ±2.452.
        Assert.Contains("[ 0.08966341194557    3.91033658805442 ]", Run("normalconfidenceinterval2(sdat,spe,0.95,2,1.5)"))
        Assert.Contains("[-0.45181161153396    4.45181161153396 ]", Run("normalconfidenceinterval2(sdat,spe,0.95)"))
    End Sub

    <Fact>
    Public Sub StatisticsJob()
        Run("spx=[1,2,3,4]")
        Run("spy=[2,4,6,8]")
        Run("spz=[1,3,2,4]")
        ' spy is 2·spx, so every correlation is 1. spz's ranks differ from spx's by 0, 1, 1 and 0,
        ' so Spearman is 1-6·2/(4·15) = 0.8.
        Assert.Matches("\[ 1\.0+ +1\.0+\s+1\.0+ +1\.0+ \]", Run("datapearson(spx,spy)"))
        Assert.Matches("\[ 1\.0+ +0\.80+\s+0\.80+ +1\.0+ \]", Run("dataspearman(spx,spz)"))
        ' The median of an even count averages the two middle values; of an odd count it is the middle one.
        Run("spw=[1,2,3,4,5,6,7,8,9,20]")
        Run("spu=[1,2,3,4,5,6,7]")
        Assert.Matches("\[ 5\.50+ \]", Run("dataquan(spw)"))
        Assert.Matches("\[ 4\.0+ \]", Run("dataquan(spu)"))
        Run("spv=[1,2]") : Run("spq=[0.5,0.5]")
        ' With equal weights the mean of 1 and 2 is 1.5, and the weighted variance is
        ' 0.5·0.25+0.5·0.25 = 0.25.
        Assert.Matches("\[ 0\.250+ \]", Run("var(spv,spq)"))
    End Sub

    <Fact>
    Public Sub RandomNumbersJob()
        ' The base-2 Halton sequence mirrors the binary digits of 1 to 5: 1/2, 1/4, 3/4, 1/8, 5/8.
        Assert.Matches("\[ 0\.50+ +0\.250+ +0\.750+ +0\.1250+ +0\.6250+ \]", Run("randhalton(5)"))
        ' Seed 1 of the minimal standard generator 16807·x mod (2^31 - 1), unscaled.
        Assert.Matches("\[ 16807\.0+ +282475249\.0+ +1622650073\.0+ \]", Run("randlcg(3,0,2147483647,16807,2147483647,0,1)"))
        ' With a third argument of 0, each of the four values equals 5.
        Assert.Matches("\[ 5\.0+ +5\.0+ +5\.0+ +5\.0+ \]", Run("randnd(4,5,0)"))
    End Sub

    <Fact>
    Public Sub OutOfDomainShowsTheCallersMessage()
        ' Each out-of-domain call still returns text; the asserts look only for a message
        ' fragment, which for some calls quotes the arguments or the command.
        Assert.Contains("参数有误", Run("gamma(0)"))
        Run("spneg=[-1]")
        Assert.Contains("参数有误", Run("gamma(spneg)"))
        Assert.Contains("执行到数据0与1出错", Run("beta(0,1)"))
        Assert.Contains("执行命令beta(2,3,1.5)出错", Run("beta(2,3,1.5)"))
        Assert.Contains("执行Digamma(0)出错", Run("digamma(0)"))
        Assert.Contains("超出了范围", Run("erfi(30)"))
        Assert.Contains("概率p值必须在[0,1]之间", Run("nordisp(1.5)"))
        Assert.Contains("数据有误", Run("inversegamma(1.5,2)"))
        Assert.Contains("当中计算有误", Run("inversebeta(2,3,1.5)"))
        Run("sdat=[2,4,4,4,5,5,7,9]")
        Assert.Contains("计算出现非数字", Run("normalconfidenceinterval(sdat,1.5)"))
        Assert.Contains("计算出现非数字", Run("randhalton(5,1)"))
    End Sub

    <Fact>
    Public Sub GammaAcrossItsBranches()
        ' Γ(2.5) = 0.75√π and Γ(-0.5) = -2√π. Γ(171) ≈ 7.26e306 sits near the top of the Double
        ' range and is printed in exponent form.
        Assert.Contains("[ 1.32934038817914 ]", Run("gamma(2.5)"))
        Run("sphalf=[-0.5]")
        Assert.Contains("[-3.54490770181103 ]", Run("gamma(sphalf)"))
        Assert.Contains("[ 7.257415615E+306 ]", Run("gamma(171)"))
        ' Series below a, continued fraction above, and the Stirling-form factor from a = 10.
        Assert.Contains("[ 0.26424111765711 ]", Run("gamma(2,1)"))
        Assert.Contains("[ 0.91559331890630 ]", Run("gamma(50,60)"))
        Assert.Contains("[ 3.94029913611906 ]", Run("x2disp(0.05,10)"))
    End Sub

    <Fact>
    Public Sub IncompleteBetaAcrossItsBranches()
        ' I_x(2,3) is the chance of at least two successes in four trials with chance x. At 0.9
        ' that is 1-0.0001-0.0036 = 0.9963. beta(20,30,0.4) is taken at the mean 20/50, hence
        ' about one half.
        Assert.Contains("[ 0.52480000000000 ]", Run("beta(2,3,0.4)"))
        Assert.Contains("[ 0.99630000000000 ]", Run("beta(2,3,0.9)"))
        Assert.Contains("[ 0.50770019965764 ]", Run("beta(20,30,0.4)"))
    End Sub

    <Fact>
    Public Sub SeriesAndTheirFarForms()
        Assert.Contains("[ 1.54993124494467 ]", Run("integralsin(5)"))
        Assert.Contains("[-0.19002974965664 ]", Run("integralcos(5)"))
        ' integralexp(-1) = Ei(-1) = -E1(1). With a second argument of 1, the expected value is
        ' E1(1), the same size with the opposite sign.
        Assert.Contains("[-0.21938393439552 ]", Run("integralexp(-1)"))
        ' Ei(50) ≈ 1.06e20 is printed in exponent form.
        Assert.Contains("[ 1.0585636897E+20 ]", Run("integralexp(50)"))
        Assert.Contains("[ 0.21938393439552 ]", Run("integralexp(1,1)"))
        Run("sphalf=[-0.5]")
        ' At negative arguments, ζ(-0.5) ≈ -0.2079 and ψ(-0.5) ≈ 0.0365.
        Assert.Contains("[-0.20788622497735 ]", Run("zeta(sphalf)"))
        Assert.Contains("[ 0.03648997397857 ]", Run("digamma(sphalf)"))
    End Sub
End Class
