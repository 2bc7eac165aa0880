Partial Public Class ClassMatrix
    Public Function Gamma(ByVal x As Double, ByRef ok As Boolean) As Double
        Throw New NotImplementedException
    End Function

    Public Function Gamma(ByVal a As Double, ByVal x As Double, ByRef ok As Boolean) As Double
        Throw New NotImplementedException
    End Function

    Public Function GammaP(ByVal a As Double, ByVal b As Double, ByVal x As Double, ByRef ok As Boolean) As Double
        Throw New NotImplementedException
    End Function

    Public Function Gammln(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Digamma(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function InverseGamma(ByVal p As Double, ByVal a As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Beta(ByVal x As Double, ByVal y As Double, ByRef ok As Boolean) As Double
        Throw New NotImplementedException
    End Function

    Public Function Beta2(ByVal a As Double, ByVal b As Double, ByVal x As Double, ByRef ok As Boolean) As Double
        Throw New NotImplementedException
    End Function

    Public Function InverseBeta(ByVal a As Double, ByVal b As Double, ByVal p As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Erfi(ByVal x As Double, ByRef ok As Boolean) As Double
        Throw New NotImplementedException
    End Function

    Public Function SinInt(ByVal a As Double, ByVal b As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function CosInt(ByVal a As Double, ByVal b As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function ExpInt(ByVal x As Double, ByVal n As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Ai(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Bi(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Zeta(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function BernoulliNumber(ByVal n As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Sub Bessel1(ByRef X(,) As Double, ByVal m As Integer, ByVal n As Integer)
        Throw New NotImplementedException
    End Sub

    Public Sub Bessel2(ByRef X(,) As Double, ByVal m As Integer, ByVal n As Integer)
        Throw New NotImplementedException
    End Sub

    Public Sub EulerSum(ByRef sum As Double, ByVal term As Double, ByVal jterm As Integer, ByRef wksp() As Double, ByRef nterm As Integer)
        Throw New NotImplementedException
    End Sub

    Public Function Tdis(ByVal x(,) As Double, ByVal n As Double, ByVal m As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function TdisP(ByVal p As Double, ByVal n As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function X2disp(ByVal p As Double, ByVal n As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function FdisP(ByVal p As Double, ByVal n1 As Double, ByVal n2 As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function NorDisp(ByVal p As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function BetaDis3(ByVal x As Double, ByVal a As Double, ByVal b As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Binomial(ByVal k As Double, ByVal p As Double, ByVal n As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function NormalDistributionConfidenceInterval(ByVal x(,) As Double, ByVal m As Integer, ByVal p As Double, Optional ByVal sigma As Double = Double.NaN) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function DoubleNormalDistributionConfidenceInterval(ByVal x(,) As Double, ByVal mx As Integer, ByVal y(,) As Double, ByVal my As Integer, ByVal conf As Double, Optional ByVal sx As Double = Double.NaN, Optional ByVal sy As Double = Double.NaN) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function DataPearson(ByVal D(,) As Double, ByVal nUpper As Integer, ByVal kUpper As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function DataSpearman(ByVal D(,) As Double, ByVal nUpper As Integer, ByVal kUpper As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function RandLCG(ByVal a As Long, ByVal b As Long, ByVal m As Long, ByVal seed As Long, ByVal u As Double, ByVal r As Double, ByVal n As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function RandNormalDistribution(ByVal a As Long, ByVal b As Long, ByVal m As Long, ByVal seed As Long, ByVal mu As Double, ByVal sigma As Double, ByVal n As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function RandHalton(ByVal base As Long, ByVal n As Integer) As Double(,)
        Throw New NotImplementedException
    End Function
End Class
