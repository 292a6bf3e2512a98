''' <summary>
''' Builds the control's XAML content, then reads its DataContext into a local.
''' </summary>
Public Class UserControl_LoadMachineConvertRule

    Public Sub New()
        InitializeComponent()
        Dim context As Object = DataContext
    End Sub

End Class
