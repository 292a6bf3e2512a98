Imports System.Windows

Public Class UserControl_LoadProbeConvertRule
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            ' A DataContext of another type throws here and shows a warning; Nothing casts without
            ' error.
            Dim _mainWindow_ViewModel As ViewModel.ViewModel_WorkSpace = CType(Me.DataContext, ViewModel.ViewModel_WorkSpace)

        Catch ex As Exception
            MessageBox.Show(ex.Message, LoadStringResource(28), Windows.MessageBoxButton.OK, Windows.MessageBoxImage.Warning)
        End Try
    End Sub

End Class
