''' <summary>
''' The expression core (ClassMatrix.vb), KeyWord.sk and the complex console, through the consoles.
''' </summary>
Public Class ExpressionTests

    <Fact>
    Public Sub MatrixExpressionIsStored()
        Run("exa=[1,2;3,4]")
        Run("exb=[1,3;2,4]")
        ' (exa+exb)/2 = [2,5;5,8]/2 = [1,2.5;2.5,4].
        Assert.Matches("exd =\s*\[ 1\.0+ +2\.50+\s+2\.50+ +4\.0+ \]", Run("exd=(exa+exb)/2"))
        ' The power binds before the minus, and * and / go left to right: −4 + 5 − 0.1 = 0.9.
        Assert.Contains("[ 0.90000000000000 ]", Run("exn=-2^2+10/4*2-1e-1"))
        ' A step that does not divide the span stops before the end.
        Assert.Matches("exg =\s*\[ 1\.0+ +1\.70+ +2\.40+ \]", Run("exg=1:0.7:3"))
    End Sub

    <Fact>
    Public Sub MatrixProduct()
        Run("exa=[1,2;3,4]")
        Run("exb=[1,3;2,4]")
        ' This is a matrix product, not an elementwise one: row 1 of exa by column 1 of exb is 1·1
        ' + 2·2 = 5.
        Assert.Matches("exc =\s*\[ 5\.0+ +11\.0+\s+11\.0+ +25\.0+ \]", Run("exc=exa*exb"))
    End Sub

    <Fact>
    Public Sub CallsInsideExpressionsGoToTheCommands()
        Run("exa=[1,2;3,4]")
        ' abs(exa−5) = [4,3;2,1], and its square roots doubled give 4, 3.464, 2.828 and 2.
        Assert.Matches("exs =\s*\[ 4\.0+ +3\.46410161513775\s+2\.82842712474619 +2\.0+ \]", Run("exs=sqrt(abs(exa-5))*2"))
        ' exa(2,1) counts rows and columns from 1, so it is 3.
        Assert.Contains("[ 30.0000000000000 ]", Run("exq=exa(2,1)*10"))
        ' Intermediate results named with sk_mx must not be left among the stored matrices.
        For Each m As plugin.Matrix In Main.Math1
            Assert.DoesNotContain("sk_mx", m.Name)
        Next
    End Sub

    <Fact>
    Public Sub BadMatrixExpressionsAreRefused()
        Run("exa=[1,2;3,4]")
        Run("exr=1:0.5:3")
        Assert.Contains("表达式有误", Run("exy=(exa+"))
        Assert.Contains("表达式有误", Run("exy=nothere+1"))
        ' exr is 1×5 and exa is 2×2, so their sum is undefined.
        Assert.Contains("表达式有误", Run("exy=exa+exr"))
        Assert.Contains("表达式有误", Run("exy=nothere(exa)*2"))
    End Sub

    <Fact>
    Public Sub DivisionBySingularMatrixIsRefused()
        Run("exa=[1,2;3,4]")
        Run("exz=[1,2;2,4]")
        ' exz has determinant 1·4 − 2·2 = 0.
        Assert.Contains("表达式有误", Run("exy=exa/exz"))
    End Sub

    <Fact>
    Public Sub SymbolicDerivative()
        Run("exf ""x^3""")
        Assert.Contains("ans = ""3*x^2""", Run("symexpressionderivation(exf)"))
        ' Given a variable and a number, the answer is a number rather than a text.
        Assert.Contains("[ 12   ]", Run("symexpressionderivation(exf,x,2)"))
        ' The numeric diff cuts an expression over 80 characters between terms, not inside exp.
        Run("exl ""1+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+1""")
        ' The derivative of 12·exp(x) at x = 1 is 12e ≈ 32.6194.
        Assert.Contains("[ 32.61938194", Run("diff(exl,1)"))
    End Sub

    <Fact>
    Public Sub DerivativeAndSimplificationRules()
        Run("exk ""sin(x)*x+ln(x)-2^x""")
        ' The terms come back reordered: x·cos x, then −2^x·ln 2, then sin x, then 1/x.
        Assert.Contains("""x*cos(x)-2^x*ln(2)+sin(x)+1/x""", Run("symexpressionderivation(exk)"))
        Run("exk ""5""")
        Assert.Contains("ans = ""0""", Run("symexpressionderivation(exk)"))
        Run("exh ""(x+y)^3-y^3+1/(x+1)+1/(x+1)""")
        ' (x+y)³ is expanded so that −y³ cancels, and the two equal fractions merge into 2/(x+1).
        Assert.Contains("""x^3+3*x^2*y+3*x*y^2+2/(x+1)""", Run("symexpressionsimplif(exh)"))
        Run("exg ""exp(x)""")
        ' These are the terms of e^x up to x³, with 1/6 printed to 15 digits.
        Assert.Contains("""1+x+0.5*x^2+0.166666666666667*x^3""", Run("taylor(exg,0,3)"))
        Run("exh ""sin(x""")
        ' An unbalanced parenthesis gives False followed by the text that was checked.
        Assert.Contains("False=sin(x", Run("symexpressionisok(exh)"))
    End Sub

    <Fact>
    Public Sub ElementwiseFunctions()
        Run("exm=[0,1.5707963267949;3.14159265358979,4.71238898038469]")
        ' exm holds 0, π/2, π and 3π/2 to 14 digits.
        Assert.Matches("\[ 0\.0+ +1\.0+\s+0\.0+ +-1\.0+ \]", Run("sin(exm)"))
        Assert.Matches("\[ 1\.0+ +0\.0+\s+-1\.0+ +0\.0+ \]", Run("cos(exm)"))
        Assert.Contains("[ 1.85081571768093 ]", Run("sec(1)"))
        ' 2 lies outside acos's domain [−1, 1].
        Assert.Contains("acos函数不能接收2这个参数", Run("acos(2)"))
    End Sub

    <Fact>
    Public Sub ComplexConsole()
        ' (1+2i)(3−i) = 3 − i + 6i + 2 = 5 + 5i.
        Assert.Contains("ez = 5 + 5i", RunPlural("ez=(1+2*i)*(3-i)"))
        ' (5+5i)/(1+i) is exactly 5, so no imaginary part is printed.
        Assert.Contains("ew = 5", RunPlural("ew=ez/(1+i)"))
        Assert.Contains("ans = 2i", RunPlural("sqrt(-4)"))
        Assert.Contains("ans = 3.14159265358979i", RunPlural("ln(-1)"))
        RunPlural("die(ez)")
        Assert.Contains("表达式有误!", RunPlural("ez+1"))
        Assert.Contains("表达式有误!", RunPlural("(1+"))
        Run("exw ""pa*pb""")
        Run("pa=[1,2]")
        Run("pb=[3,-1]")
        ' pa and pb are read as 1+2i and 3−i, and their product 5+5i comes back as [5,5].
        Assert.Matches("\[ 5\.0+ +5\.0+ \]", Run("pluralrun(exw,pa,pb)"))
    End Sub

    <Fact>
    Public Sub GeneratedCodeReachesTheHelperLibrary()
        Run("exl ""lg(x)+coth(x)+ln(x)""")
        Assert.Contains("[ 1.68098788158759 ]", Run("integralsimpson(exl,1,2)"))
        Run("exl ""ln(x)+acoth(x)""")
        Assert.Contains("[ 1.24245332489400 ]", Run("symvalue(exl,2)"))
        ' symvalue and replace cut an expression over 80 characters between terms, not inside exp.
        Run("exv ""10000+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+1""")
        ' At x = 0 each exp(x) is 1, so 10000 + 12 + 1 = 10013.
        Assert.Contains("[ 10013.0000", Run("symvalue(exv,0)"))
        Run("exr ""1+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+exp(x)+1""")
        ' Same shape: 1 + 12 + 1 = 14, returned as text.
        Assert.Contains("ans = ""14""", Run("replace(exr,x,0)"))
    End Sub

    <Fact>
    Public Sub TranslationLeavesCodeAlone()
        Dim f As String = "Dim Data(,)As Double={{1E-05,2}}" & vbLf & "sk=ln (y(0))+Math.ln(Data(i,1))-""ln(x)""+LG(2)"
        Dim g As String = Main.Run_Function.GetShortFunctionExpress(f)
        ' In code, ln becomes Log and LG becomes Log10, but Math.ln, the quoted "ln(x)" and the
        ' number 1E-05 stay as they are.
        Assert.Equal("Dim Data(,)As Double={{1E-05,2}}" & vbLf & "sk=Log (y(0))+Math.ln(Data(i,1))-""ln(x)""+Log10(2)", g)
        ' Translating the result a second time changes nothing.
        Assert.Equal(g, Main.Run_Function.GetShortFunctionExpress(g))
    End Sub

    <Fact>
    Public Sub ProgramCallsHelper()
        Dim f As String = IO.Path.GetTempFileName()
        ' Acosh(Cosh(2)) = 2 and Ln(Exp(3)) = 3 without a Math. prefix, so the product is 6.
        IO.File.WriteAllText(f, "Function Main() As String" & vbLf & "Return (Acosh(Cosh(2)) * Ln(Exp(3))).ToString" & vbLf & "End Function")
        Run("exv """ & f & """")
        Assert.Contains("""6""", Run("exv=runvbnetcode(exv)"))
    End Sub
End Class
