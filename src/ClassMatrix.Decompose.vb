Partial Public Class ClassMatrix
    Public Function Math_Matrix_LU(ByVal A(,) As Double, ByVal n As Short, ByRef L(,) As Double, ByRef U(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_LU2(ByVal A(,) As Double, ByVal n As Integer, ByRef L(,) As Double, ByRef U(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_LUP(ByVal A(,) As Double, ByRef P(,) As Double, ByRef U(,) As Double, ByRef L(,) As Double, ByVal nUpper As Integer, ByVal variant2 As Boolean) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_LUPQ(ByVal A(,) As Double, ByRef P(,) As Double, ByRef Q(,) As Double, ByRef U(,) As Double, ByRef L(,) As Double, ByVal nUpper As Integer, ByVal variant2 As Boolean) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_LLt(ByVal A(,) As Double, ByRef L(,) As Double, ByVal flag As Boolean) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_QR(ByVal A(,) As Double, ByRef Q(,) As Double, ByRef R(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_QR22(ByVal A(,) As Double, ByRef Q(,) As Double, ByRef R(,) As Double, ByRef n As Integer, ByRef rCols As Short) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Schmidt(ByVal A(,) As Double, ByRef Q(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Orth(ByVal A(,) As Double, ByVal m As Integer, ByRef Q(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_SG(ByVal A(,) As Double, ByRef G(,) As Double, ByRef S(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_RU(ByVal A(,) As Double, ByVal n As Integer, ByRef R(,) As Double, ByRef U(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_VR(ByVal A(,) As Double, ByVal n As Integer, ByRef V(,) As Double, ByRef R(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Sub Math_Matrix_Hessenberg(ByVal A(,) As Double, ByVal n As Integer, ByRef H(,) As Double)
        Throw New NotImplementedException
    End Sub

    Public Function Math_Matrix_SymTridMatrix(ByVal A(,) As Double, ByVal n As Short, ByVal flag As Boolean, ByRef T(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Schur(ByVal A(,) As Double, ByVal n As Integer, ByVal maxIter As Integer, ByVal digits As Double, ByRef T(,) As Double, ByVal flag As Boolean) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_EigenValue(ByVal A(,) As Double, ByVal n As Integer, ByVal maxIter As Integer, ByVal digits As Integer, ByRef ev(,) As Double, ByVal isHessenberg As Boolean) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_EigSym(ByVal A(,) As Double, ByVal n As Integer, ByVal digits As Short, ByRef values(,) As Double, ByRef vectors(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_EigTor(ByVal A(,) As Double, ByVal n As Integer, ByVal lambda As Double, ByRef v(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Svd(ByVal A(,) As Double, ByVal m As Integer, ByRef sv(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_SvdSplit(ByVal A(,) As Double, ByVal m As Integer, ByRef V(,) As Double, ByRef vRows As Short, ByRef S(,) As Double, ByRef sRows As Short, ByRef U(,) As Double, ByRef uRows As Short) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Sparse_Rank(ByVal data() As Double, ByVal col() As Integer, ByVal row() As Integer, ByVal eps As Double, ByRef rank As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_SparseSolveGauss(ByVal data() As Double, ByVal col() As Integer, ByVal row() As Integer, ByVal b() As Double, ByRef x(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Math_Matrix_Sparse_var_bandwidth(ByVal a() As Double, ByVal addr() As Integer, ByVal b() As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function SparseMatrixSolveConjugateGradient(ByVal vals(,) As Double, ByVal b(,) As Double, ByVal rowStart() As Integer, ByVal colIdx() As Integer, ByVal eps As Double, ByVal nUpper As Integer, ByVal maxIter As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function SparseRayleighPowerEigValue(ByVal vals(,) As Double, ByVal rowStart() As Integer, ByVal colIdx() As Integer, ByVal eps As Double, ByVal nUpper As Integer, ByVal maxIter As Integer, ByRef eig As Double) As Double(,)
        Throw New NotImplementedException
    End Function
End Class
