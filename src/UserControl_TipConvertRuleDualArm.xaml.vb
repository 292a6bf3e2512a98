Imports System.Windows

Public Class UserControl_TipConvertRuleDualArm
    ''' <summary>
    ''' InitializeComponent must run first, before anything touches elements declared in XAML.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub UserControl_TipConvertRule_Loaded(sender As Object, e As RoutedEventArgs)

    End Sub

End Class
