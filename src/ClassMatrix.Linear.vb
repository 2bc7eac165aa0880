Partial Public Class ClassMatrix
    Public Function Math_Matrix_Mul(ByVal A(,) As Double, ByVal B(,) As Double, ByVal bRows As Integer, ByRef C(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_T(ByVal A(,) As Double, ByVal nCols As Integer, ByRef AT(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Det(ByVal A(,) As Double, ByVal n As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Det2(ByVal A(,) As Double, ByVal n As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Det4(ByVal A(,) As Double, ByVal n As Short) As Double
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Adj(ByVal A(,) As Double, ByVal n As Short, ByRef adj(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Cond(ByVal A(,) As Double, ByVal m As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Spectral_norm_Cond(ByVal A(,) As Double, ByVal m As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Rank(ByVal A(,) As Double, ByVal digits As Short) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Trace(ByVal A(,) As Double, ByVal n As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_GetSize(ByVal A(,) As Double) As Short
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Kronecker(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mA As Integer, ByVal mB As Integer, ByRef K(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Div(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mA As Integer, ByVal mB As Integer, ByRef C(,) As Double, ByVal right As Boolean) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Inv(ByVal A(,) As Double, ByRef Ainv(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Inv2(ByVal A(,) As Double, ByRef Ainv(,) As Double, ByVal n As Integer) As Boolean
        Throw New NotImplementedException
    End Function

    Public Sub Math_MatrixInv(ByVal A(,) As Double, ByRef Ainv(,) As Double, ByVal nUpper As Integer)
        Throw New NotImplementedException
    End Sub

    Public Function Math_Matrix_Pinv(ByVal A(,) As Double, ByRef P(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Pinv2(ByVal A(,) As Double, ByVal tol As Integer, ByVal m As Integer, ByRef P(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Gauss(ByVal A(,) As Double, ByVal mA As Integer, ByVal B(,) As Double, ByVal mB As Integer, ByRef X(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Sove2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mA As Integer, ByVal mB As Integer, ByRef X(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Cramer(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByRef X(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Cramer2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByRef X(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Cramer22(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByRef X(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Cholesky(ByVal A(,) As Double, ByVal B(,) As Double, ByRef X(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Cholesky2(ByVal A(,) As Double, ByVal B(,) As Double, ByRef X(,) As Double, ByVal flag As Boolean) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_BandWidthSolve(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal p As Integer, ByRef X(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_SolveSVD(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_GolubSolve(ByVal A(,) As Double, ByVal m As Integer, ByVal b(,) As Double, ByVal eps As Double, ByRef x(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_SOR(ByVal A(,) As Double, ByVal m As Integer, ByVal b(,) As Double, ByVal w As Double, ByVal maxIter As Integer, ByVal eps As Double) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Sparse_3DiagSolve(ByVal A(,) As Double, ByVal b(,) As Double, ByVal m As Integer, ByRef x(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function SolveEquToeplitz(ByVal r() As Double, ByVal b() As Double, ByRef x() As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Sub Expm(ByVal A(,) As Double, ByVal n As Integer, ByRef E(,) As Double)
        Throw New NotImplementedException
    End Sub

    Public Function Math_Matrix_Sqrt(ByVal A(,) As Double, ByVal n As Integer, ByRef X(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_SPD(ByVal A(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Quadratic(ByVal A(,) As Double, ByVal n As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Scatter(ByVal A(,) As Double, ByVal m As Integer, ByRef S(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_MulSum(ByVal A(,) As Double, ByVal m As Integer, ByVal k As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_PeakValue(ByVal A(,) As Double, ByVal m As Integer, ByVal isMax As Boolean) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Sub Math_Matrix_ValueMapping(ByRef A(,) As Double, ByVal m As Integer, ByVal up As Double, ByVal down As Double)
        Throw New NotImplementedException
    End Sub

    Public Sub Math_Matrix_ValueMappingCol(ByRef A(,) As Double, ByVal m As Integer, ByVal up As Double, ByVal down As Double)
        Throw New NotImplementedException
    End Sub

    Public Sub Math_Matrix_ValueMappingRow(ByRef A(,) As Double, ByVal m As Integer, ByVal up As Double, ByVal down As Double)
        Throw New NotImplementedException
    End Sub
End Class
