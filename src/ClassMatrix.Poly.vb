Partial Public Class ClassMatrix
    Public Function Math_Matrix_PolyMul(ByVal A(,) As Double, ByVal B(,) As Double, ByRef C(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolyDiv(ByVal A(,) As Double, ByVal B(,) As Double, ByRef R(,) As Double, ByRef Q(,) As Double, ByVal digits As Integer) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolyMod(ByVal A(,) As Double, ByVal B(,) As Double, ByRef R(,) As Double, ByVal digits As Integer) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolyGCF(ByVal A(,) As Double, ByVal nA As Integer, ByVal B(,) As Double, ByVal nB As Integer, ByRef G(,) As Double, ByVal digits As Integer) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolyRoots(ByVal A(,) As Double, ByRef linear(,) As Double, ByRef quad(,) As Double) As Short
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolyFactor(ByVal A(,) As Double, ByVal n As Integer, ByRef F(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolyFactor2(ByVal A(,) As Double, ByVal n As Integer, ByRef F(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolySturm(ByVal A(,) As Double, ByVal x As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function GetPoly(ByVal n As Integer, ByVal r As Double, ByVal type As String, ByRef x As Double, ByVal evaluate As Boolean) As String
        Throw New NotImplementedException
    End Function

    Public Function LegendrePoly(ByVal n As Integer) As Double()
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_LagrangeInterplation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal my As Integer, ByVal z(,) As Double, ByVal mz As Integer, ByRef r(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PiecewiseInterpolation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal z(,) As Double, ByVal mz As Integer, ByRef r(,) As Double, ByVal eps As Double, ByVal order As Integer) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_BezierInterpolation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal z(,) As Double, ByVal mz As Integer, ByRef r(,) As Double, ByVal eps As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_HermiteInterpolation(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal z(,) As Double, ByVal mz As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_InterpolationFunctionCode(ByVal x(,) As Double, ByVal y(,) As Double, ByVal mx As Integer, ByVal eps As Double, ByVal order As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Spline3(ByVal x(,) As Double, ByVal y(,) As Double, ByVal d0 As Double, ByVal dn As Double, ByVal n As Integer, ByVal xv() As Double, ByRef r(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PolyFit(ByVal x(,) As Double, ByVal y(,) As Double, ByVal m As Integer, ByVal degree As Integer, ByRef K(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_LineFit(ByVal x(,) As Double, ByVal y(,) As Double, ByVal m As Integer, ByRef a0 As Double, ByRef k As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_DFT(ByVal X(,) As Double, ByVal n As Integer, ByVal outLen As Integer, ByRef Y(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_IDFT(ByVal X(,) As Double, ByVal n As Integer, ByVal outLen As Integer, ByRef Y(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_FFT_IFFT(ByVal X(,) As Double, ByVal outLen As Integer, ByVal forward As Boolean) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function Fourier(ByVal f As String, ByVal x As String, ByVal a As Double, ByVal b As Double, ByVal n As Integer, ByRef r(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Sub ContinueFraction(ByVal x As Double, ByRef cf(,) As Double, ByVal n As Integer)
        Throw New NotImplementedException
    End Sub
End Class
