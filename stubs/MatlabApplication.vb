' Stand-in for the COM server "Matlab.Application" of the MATLAB host program, which this machine
' lacks. matlab(on) (FormNumber.13.vb) makes it through CreateObject, which under Mono finds this
' class by its ProgId. It has the four members the program calls; Execute runs nothing and answers
' that no MATLAB is there, naming the command it was given.

<Runtime.InteropServices.ProgId("Matlab.Application")>
Public Class MatlabApplication
    Public Property Visible As Boolean = True

    Public Sub MinimizeCommandWindow()
    End Sub

    Public Function Execute(ByVal command As String) As String
        Return "MATLAB stand-in: no MATLAB on this machine, not run: " & command
    End Function

    Public Sub Quit()
    End Sub
End Class
