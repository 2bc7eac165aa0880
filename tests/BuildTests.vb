''' <summary>
''' Runs three checks through the matrix console: a stored matrix is printed row by row in brackets,
''' an unknown name is answered with an error that repeats it, and runvbnetcode compiles a file
''' whose path a string variable holds, returning Main's result or the compiler's message.
''' </summary>
Public Class BuildTests

    <Fact>
    Public Sub MatrixIsShown()
        Assert.Matches("a =\s*\[ 1\.0+ +2\.0+\s+3\.0+ +4\.0+ \]", Run("a=[1,2;3,4]"))
    End Sub

    <Fact>
    Public Sub UnknownCommandShowsMessage()
        Assert.Contains("错误的命令:zz", Run("zz(3)"))
    End Sub

    <Fact>
    Public Sub RunCodeCompilesThroughVbnc()
        Dim f As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(f, "Function Main() As String" & vbLf & "Return (6*7).ToString" & vbLf & "End Function")
        Run("p """ & f & """")
        Assert.Contains("42", Run("r=runvbnetcode(p)"))
        IO.File.WriteAllText(f, "Function Main() As String" & vbLf & "Return nothere(1)" & vbLf & "End Function")
        Assert.Contains("'nothere' is not declared", Run("r=runvbnetcode(p)"))
    End Sub
End Class
