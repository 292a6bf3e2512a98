' The constructor loads the anchorable control's XAML content, then reads DataContext inside a Try
' so that any exception appears in a warning box.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation

Imports Xceed.Wpf.AvalonDock

Imports GalaSoft.MvvmLight.Messaging

Imports PCDMIS_RenameTool.BussinessData
Imports PCDMIS_RenameTool.WindowsViewModel

Partial Public Class UserControl_Anchorable

    Public Sub New()
        InitializeComponent()

        ' InitializeComponent sits outside this Try, so errors from loading the XAML still reach
        ' the caller.
        Try
            Dim viewModel = Me.DataContext
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

    End Sub

End Class
