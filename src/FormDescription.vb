Public Class FormDescription
    Inherits System.Windows.Forms.Form
End Class
