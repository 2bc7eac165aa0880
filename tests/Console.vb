''' <summary>
''' Drives the program's own main window as a user does: text into the console, Enter through its
''' KeyDown handler, and the console's text read back.
''' </summary>
Public Module Console

    Public ReadOnly Property Main As plugin.FormNumber
        Get
            Dim f As plugin.FormNumber = plugin.My.MyProject.Forms.FormNumber
            If Not f.Visible Then f.Show()
            Return f
        End Get
    End Property

    ''' <summary>Types a line into the matrix console, presses Enter and returns what it printed.</summary>
    Public Function Run(ByVal line As String) As String
        Dim box As RichTextBox = Main.RichTextBox_math1
        Dim before As Integer = box.TextLength
        box.AppendText(If(before = 0, "", vbLf) & line)
        Main.RichTextBox_math1_KeyDown(box, New KeyEventArgs(Keys.Enter))
        Application.DoEvents()
        Return box.Text.Substring(Math.Min(before, box.TextLength))
    End Function

    ''' <summary>Types a line into the complex console, presses Enter and returns what it printed.</summary>
    Public Function RunPlural(ByVal line As String) As String
        Dim box As RichTextBox = Main.RichTextBox_express
        Dim before As Integer = box.TextLength
        box.AppendText(If(before = 0, "", vbLf) & line)
        Main.RichTextBox_express_KeyDown(box, New KeyEventArgs(Keys.Enter))
        Application.DoEvents()
        Return box.Text.Substring(Math.Min(before, box.TextLength))
    End Function
End Module
