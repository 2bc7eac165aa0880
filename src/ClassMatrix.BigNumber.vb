Partial Public Class ClassMatrix
    Public Function BigNumberRun(ByVal a As String, ByVal b As String, ByVal digits As Integer, ByRef op As Short) As String
        Throw New NotImplementedException
    End Function

    Public MyLog10 As String = ""

    Public Function Cov_2_10_16(ByVal s As String, ByVal digits As Integer, ByVal type As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberArctan(ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberArccot(ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberArcsin(ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberArccos(ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberLog(ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberExp(ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberHyperbolic(ByVal x As String, ByVal type As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberTriCal(ByVal x As String, ByVal type As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberGamma(ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberGetPi(ByVal digits As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberGetE(ByVal digits As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberContinueMul(ByVal x As String, ByVal n As Long, ByVal digits As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function Factorials_(ByVal a As Long, ByVal b As Long) As String
        Throw New NotImplementedException
    End Function

    Public Function FactorialSpeed_(ByVal n As String, ByVal digits As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberPow6(ByVal x As String, ByVal n As String) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberSqrt2(ByVal x As String, ByVal n As Integer, ByVal digits As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function BigNumberIsSqureNumber(ByVal n() As Long) As Integer
        Throw New NotImplementedException
    End Function

    Public Function BigNumberIsPrime(ByVal n() As Long) As Integer
        Throw New NotImplementedException
    End Function

    Public Sub BigNumberDiv_(ByVal a() As Long, ByVal b() As Long, ByRef q() As Long, ByRef r() As Long)
        Throw New NotImplementedException
    End Sub

    Public Function BigNumberModAll(ByVal a() As Long, ByVal e() As Long, ByVal m() As Long) As Long()
        Throw New NotImplementedException
    End Function

    Public Function BigNumberCombination(ByVal n As Integer, ByVal m As Integer) As Long()
        Throw New NotImplementedException
    End Function

    Public Function Euler(ByVal k As Integer) As Long()
        Throw New NotImplementedException
    End Function

    Public Function Catalan(ByVal n As Integer) As Long()
        Throw New NotImplementedException
    End Function

    Public Function Stirling1(ByVal n As Integer, ByVal k As Integer, ByRef negative As Boolean) As Long()
        Throw New NotImplementedException
    End Function

    Public Function Stirling2(ByVal n As Integer, ByVal k As Integer) As Long()
        Throw New NotImplementedException
    End Function

    Public Function BigNumberGetPellNumber(ByVal n As Integer) As Long()
        Throw New NotImplementedException
    End Function

    Public Function LucasNumberOrFibonacciNumber(ByVal n As Integer, ByVal fibonacci As Boolean) As Long()
        Throw New NotImplementedException
    End Function

    Public Function JacobsthalNumber(ByVal n As Integer) As Long()
        Throw New NotImplementedException
    End Function
End Class
