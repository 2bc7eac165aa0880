Partial Public Class ClassMatrix
    Public Function FuzzyIsMatrix(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Sub FuzzyResidual(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer, ByRef R(,) As Double)
        Throw New NotImplementedException
    End Sub

    Public Function FuzzyProperty(ByVal A(,) As Double, ByVal n As Integer) As Integer
        Throw New NotImplementedException
    End Function

    Public Sub FuzzyCut(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal lambda As Double, ByRef R(,) As Double)
        Throw New NotImplementedException
    End Sub

    Public Sub FuzzyIntersection(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByRef R(,) As Double)
        Throw New NotImplementedException
    End Sub

    Public Sub FuzzyUnion(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByRef R(,) As Double)
        Throw New NotImplementedException
    End Sub

    Public Sub FuzzyMul(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal p As Integer, ByRef R(,) As Double)
        Throw New NotImplementedException
    End Sub

    Public Function FuzzySolve(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal p As Integer, ByRef X(,) As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function FuzzyDistance(ByVal A(,) As Double, ByVal B(,) As Double, ByVal m As Integer, ByVal n As Integer, ByVal p As Double, ByVal W(,) As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function FuzzyClose(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function FuzzyClose2(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function FuzzyClose4(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function FuzzyClose8(ByVal A(,) As Double, ByVal B(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function FuzzyAmbiguity(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function FuzzyAmbiguity2(ByVal A(,) As Double, ByVal m As Integer, ByVal n As Integer) As Double
        Throw New NotImplementedException
    End Function

    Public Function Sudoku9(ByVal A(,) As Double, ByVal m As Integer, ByRef S(,) As Double) As Integer
        Throw New NotImplementedException
    End Function

    Public Function DoubleToInteger(ByVal A(,) As Double, ByVal mUpper As Integer, ByVal nUpper As Integer, ByRef R(,) As Short) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Kakuro(ByRef answer(,) As Short, ByVal down(,) As Short, ByVal up(,) As Short, ByVal mUpper As Integer, ByVal nUpper As Integer) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function FillNumberGame(ByVal top As Boolean, ByVal nums() As Double, ByVal expr As String, ByVal depth As Integer, ByVal target As Double, ByVal type As Integer, ByVal eps As Double) As String
        Throw New NotImplementedException
    End Function

    Public Function FillNumberGame4(ByVal nums() As Double, ByVal work() As Double, ByVal type As Integer, ByVal eps As Double, ByVal target As String, ByVal depth As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Function FillNumberGame2Or8(ByVal nums() As Double, ByVal target As Double, ByVal type As Integer, ByVal eps As Double, ByVal eight As Boolean) As String
        Throw New NotImplementedException
    End Function

    Public Function POlyArea(ByVal P(,) As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function PolyCentroid(ByVal x() As Double, ByVal y() As Double) As Double(,)
        Throw New NotImplementedException
    End Function

    Public Function TriangleInertiaMoment(ByVal x() As Double, ByVal y() As Double, ByVal a() As Double, ByVal b() As Double) As Double()
        Throw New NotImplementedException
    End Function

    Public Function File_Own_MD5(ByVal path As String, ByVal type As Integer) As String
        Throw New NotImplementedException
    End Function

    Public Sub GZipCompress(ByVal srcPath As String, ByVal dstPath As String)
        Throw New NotImplementedException
    End Sub

    Public Sub GZipDeCompress(ByVal srcPath As String, ByVal dstPath As String)
        Throw New NotImplementedException
    End Sub

    Public Sub GotoFileAndSelectFile(ByVal path As String)
        Throw New NotImplementedException
    End Sub

    Public Function OpenHtml(ByVal path As String) As String
        Throw New NotImplementedException
    End Function

    Public Sub Txt_Write(ByVal path As String, ByVal symIdx() As Integer, ByVal mathIdx() As Integer, ByVal pluralIdx() As Integer)
        Throw New NotImplementedException
    End Sub

    Public Sub Txt_Read(ByVal path As String)
        Throw New NotImplementedException
    End Sub

    Public Sub SK_Write(ByVal path As String, ByVal symIdx() As Integer, ByVal mathIdx() As Integer, ByVal pluralIdx() As Integer)
        Throw New NotImplementedException
    End Sub

    Public Sub SK_Read(ByVal path As String, ByVal names() As String, ByVal isMatrix As Boolean)
        Throw New NotImplementedException
    End Sub

    Public Function GetDataByIndex(ByVal M As Matrix, ByVal start As Integer, ByVal count As Integer, ByVal stepN As Integer) As Double(,)
        Throw New NotImplementedException
    End Function
End Class
