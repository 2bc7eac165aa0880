Public Class ClassMatrix
    Public Function GetShortFunctionExpress(ByVal f As String) As String
        Throw New NotImplementedException
    End Function

    Public Function PluralRunMain(ByVal expr As String, ByRef re As Double, ByRef im As Double) As Boolean
        Throw New NotImplementedException
    End Function

    Public PluralData() As Plural

    Public Function MatrixExpress(ByVal expr As String, ByVal name As String) As Integer
        Throw New NotImplementedException
    End Function

    Public Function Diff(ByVal f As String, ByVal x As String) As String
        Throw New NotImplementedException
    End Function

    Public Function Simplef(ByVal f As String) As String
        Throw New NotImplementedException
    End Function

    Public Function SimpleIsOK(ByVal f As String) As Boolean
        Throw New NotImplementedException
    End Function

    Public Function Trim_(ByVal s As String) As String
        Throw New NotImplementedException
    End Function

    Public Function Sin(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Cos(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Function Tan(ByVal x As Double) As Double
        Throw New NotImplementedException
    End Function
End Class
