Partial Public Class ClassMatrix
    Public Function NonLinerSolve(ByVal eqs() As String, ByVal x0() As String, ByVal dx() As String, ByVal eps As String, ByVal h As String, ByVal maxIter As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function nonlin_LM(ByVal eqs() As String, ByVal vars() As String, ByVal x0() As Double, ByVal d() As Double, ByVal eps As Double, ByVal maxIter As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function nonlin_BFS_BSM(ByVal eqs() As String, ByVal vars() As String, ByVal x0() As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal mode As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function NonLinerSolve_LM(ByVal eqs() As String, ByVal vars() As String, ByVal d() As Double, ByVal x0() As Double, ByVal factor As String, ByVal eps As String, ByVal maxIter As String, ByVal flag As Boolean) As String
        Throw New NotImplementedException
    End Function

    Public Function PenaltyFunction(ByVal f As String, ByVal vars() As String, ByVal x0() As Double, ByVal a As Double, ByVal b As Double, ByVal eps2 As Double, ByVal loop2 As Integer, ByVal M As Double, ByVal c As Double, ByVal loop1 As Integer, ByVal eps1 As Double, ByVal g() As String) As String
        Throw New NotImplementedException
    End Function

    Public Function Rosenbrock(ByVal f As String, ByVal vars() As String, ByVal x0() As Double, ByVal a As Double, ByVal b As Double, ByVal eps As Double, ByVal maxIter As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function NewtonRapsonFit(ByVal f As String, ByVal xNames() As String, ByVal X(,) As Double, ByVal y() As Double, ByVal pNames() As String, ByVal beta() As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal damping() As Double) As String
        Throw New NotImplementedException
    End Function

    Public Function nlinFitLM(ByVal f As String, ByVal xNames() As String, ByVal data(,) As Double, ByVal pNames() As String, ByVal start() As Double, ByVal steps() As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal factor As Double) As String
        Throw New NotImplementedException
    End Function

    Public Function SolveRootNewton(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal eps As String, ByVal loopn As String, ByVal loopk As String) As String
        Throw New NotImplementedException
    End Function

    Public Function SolveRootSteffensen(ByVal f As String, ByVal x As String, ByVal x0 As String, ByVal eps As String, ByVal loopn As String) As String
        Throw New NotImplementedException
    End Function

    Public Function SolveImplicitFunction(ByVal f As String, ByVal x As String, ByVal dataNames() As String, ByVal data(,) As Double, ByVal eps As Double, ByVal maxIter As Integer, ByVal upper As Double, ByVal lower As Double, ByVal nsp As Integer) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function OrdDifferential2(ByVal f As String, ByVal p As String, ByVal q As String, ByVal ua As Double, ByVal ub As Double, ByVal x As String, ByVal a As Double, ByVal b As Double, ByVal n As Integer, ByRef u(,) As Double, ByVal rows As Integer) As Boolean
        Throw New NotImplementedException
    End Function
End Class
