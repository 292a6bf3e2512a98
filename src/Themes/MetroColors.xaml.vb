' Non-instantiable holder of a resource key that names this theme's main background colour.
Imports System.Windows

Namespace Themes

    Public NotInheritable Class MetroColors

        Public Shared ReadOnly MainBackColor As ComponentResourceKey = New ComponentResourceKey(GetType(MetroColors), "MainBackColor")

        Private Sub New()
        End Sub

    End Class

End Namespace
