' The constructor loads the control's XAML content, then reads its DataContext and shows any error
' in a warning box.
Imports System.Windows
Imports System.Windows.Controls.Primitives

Partial Public Class UserControl_EditIDRule

    Public Sub New()
        InitializeComponent()

        Try
            Dim viewModel = Me.DataContext
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub
End Class
