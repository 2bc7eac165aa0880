''' <summary>The big-number commands, typed into the matrix console.</summary>
Public Class BigNumberTests

    <Fact>
    Public Sub ArithmeticIsExact()
        ' Thirty digits are more than a Double keeps exactly, so the carry into the last digit
        ' shows that the sum is exact.
        Assert.Contains("bn1 = ""123456789012345678901234567891""", Run("bn1=bgadd(123456789012345678901234567890,1)"))
        Assert.Contains("bn2 = ""-3.375""", Run("bn2=bgmul(1.5,-2.25)"))
        ' The third argument is the number of decimals: 2/3 to five places gives 0.66667, rounded
        ' up in the last place.
        Assert.Contains("bn3 = ""0.66667""", Run("bn3=bgdiv(2,3,5)"))
        Assert.Contains("bn4 = ""1267650600228229401496703205376""", Run("bn4=bgpow(2,100)"))
        Assert.Contains("bn5 = ""1.41421356237309504880168872421""", Run("bn5=bgsqrt(2,30)"))
        ' 48 = 2^4·3 and 180 = 2^2·3^2·5 share 2^2·3 = 12.
        Assert.Contains("bn6 = ""12""", Run("bn6=bggcd(48,180)"))
    End Sub

    <Fact>
    Public Sub FunctionsGiveTheirDigits()
        Assert.Contains("bf1 = ""265252859812191058636308480000000""", Run("bf1=bgfactorial(30)"))
        Assert.Contains("bf2 = ""10""", Run("bf2=bgcombination(5,2)"))
        ' ln 100 divided by ln 10 from MyLog10.sym, rounded to 300 decimals, is exactly 2.
        Assert.Contains("bf3 = ""2""", Run("bf3=bglog10(100)"))
        ' Gamma(0.5) is √π. Only a leading part is checked, so the expected text has no closing
        ' quote.
        Assert.Contains("bf4 = ""1.77245385090551602729816748334114518279754945612238712821380778985291", Run("bf4=bggamma(0.5)"))
        Assert.Contains("bf5 = ""3.14159265358979323846264338327950288419716939937510582097494459230781", Run("bf5=bgacos(-1)"))
        ' Unlike bgfactorial, the fast form gives 100! in E notation with 30 significant digits.
        Assert.Contains("bf6 = ""9.33262154439441526816992388563E+157""", Run("bf6=bgfactorialfast(100)"))
    End Sub

    <Fact>
    Public Sub ConstantsAndSequences()
        Assert.Contains("bc1 = ""3.14159265358979323846""", Run("bc1=bgconstantpi(20)"))
        Dim known As New Dictionary(Of String, String) From {
            {"apery", "1.2020569031"}, {"glaishe", "1.2824271291"}, {"delian", "1.2599210498"},
            {"euler", "0.5772156649"}, {"catalan", "0.9159655941"}, {"goldenratio", "1.6180339887"},
            {"silver", "2.4142135623"}, {"soldner", "1.4513692348"}, {"tribonacci", "1.8392867552"}}
        For Each constant As KeyValuePair(Of String, String) In known
            ' Each constant goes into the same variable bc2, rewritten on each pass, at 10
            ' decimals.
            Assert.Contains("bc2 = """ & constant.Value & """", Run("bc2=bgconstant" & constant.Key & "(10)"))
        Next
        Assert.Contains("bc3 = ""354224848179261915075""", Run("bc3=bgfibonaccinumber(100)"))
        Assert.Contains("bc4 = ""16796""", Run("bc4=bgcatalannumber(10)"))
        ' The Euler numbers alternate in sign, and E6 is −61.
        Assert.Contains("bc5 = ""-61""", Run("bc5=bgeulernumber(6)"))
        ' Splitting 5 items into 2 nonempty groups can be done in 2^4 − 1 = 15 ways.
        Assert.Contains("bc6 = ""15""", Run("bc6=bgstirling2(5,2)"))
    End Sub

    <Fact>
    Public Sub BasesAndTests()
        Assert.Contains("bb1 = ""1010""", Run("bb1=bg10to2(10)"))
        Assert.Contains("bb2 = ""255""", Run("bb2=bg16to10(ff)"))
        ' Arguments and result are hexadecimal: ff AND 0f is 0f, shown without its leading zero.
        Assert.Contains("bb3 = ""F""", Run("bb3=bgand(ff,0f)"))
        Assert.Contains("此数据是素数", Run("bgisprime(97)"))
        Assert.Contains("此数据是素数", Run("bgisprime(2)"))
        ' 2^127 − 1 is prime, but at this size only the probable-prime message is given.
        Assert.Contains("此数据很有可能是素数", Run("bgisprime(170141183460469231731687303715884105727)"))
        ' 1000000016000000063 = 1000000007 × 1000000009, a product of two primes near 10^9.
        Assert.Contains("此数据非素数", Run("bgisprime(1000000016000000063)"))
        Assert.Contains("此数是完全平方数", Run("bgisperfectsquare(144)"))
    End Sub

    <Fact>
    Public Sub BadDataIsRefused()
        Assert.Contains("数据有误.", Run("be1=bgadd(12a,1)"))
        Assert.Contains("数据有误.", Run("be2=bgdiv(1,0)"))
        Assert.Contains("数据有误.", Run("be3=bgfactorial(-5)"))
    End Sub
End Class
