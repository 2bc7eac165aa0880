Public Class FormPlotData
    Inherits System.Windows.Forms.Form
End Class
