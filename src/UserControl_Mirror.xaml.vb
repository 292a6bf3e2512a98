Imports System.Windows.Controls

Partial Public Class UserControl_Mirror
    Inherits UserControl

    ''' <summary>
    ''' Mirror settings page. InitializeComponent builds its XAML content and must run first.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Dim viewModel As Object = Me.DataContext
    End Sub
End Class
