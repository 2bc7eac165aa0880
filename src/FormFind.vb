Public Class FormFind
    Inherits System.Windows.Forms.Form
    Public findTxe As String
    Public rich As RichTextBox
End Class
