' Non-instantiable holder of a resource key that names this theme's main background colour.
Imports System.Windows

Namespace Themes

    Public NotInheritable Class VS2010Colors

        Public Shared ReadOnly MainBackColor As ComponentResourceKey = New ComponentResourceKey(GetType(VS2010Colors), "MainBackColor")

        Private Sub New()
        End Sub

    End Class

End Namespace
