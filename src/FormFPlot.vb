Public Class FormFPlot
    Inherits System.Windows.Forms.Form
    Public Number As Boolean
    Public x, y As Matrix()
    Public xyName As String()
End Class
