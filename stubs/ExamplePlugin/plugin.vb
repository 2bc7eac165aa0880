' Example plug-in for the calculator's 插件 menu, not part of the calculator itself.
' The calculator loads every assembly in its Calculator folder at start, and any assembly chosen
' with 插件/添加……, looks for the class plugin.plugin, shows Name() as a menu item and calls
' Open() when that item is clicked. This one opens a window that says which file it came from.
Namespace plugin
    Public Class plugin
        Public Function Name() As String
            Return "示例插件"
        End Function

        Public Sub Open()
            MessageBox.Show("示例插件: " & GetType(plugin).Assembly.Location, Name())
        End Sub
    End Class
End Namespace
