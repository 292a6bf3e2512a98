Imports System.ComponentModel
Imports System.Windows
Public Class UserControl_AssignedRenameConfigurations


#Region "Constructor"
    Public Sub New()

        ' Dieser Aufruf ist für Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            ' A DataContext of another type raises an error shown as a warning. Nothing passes
            ' without one.
            Dim vms = CType(Me.DataContext, ViewModel.ViewModel_WorkSpace)
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.MessageCaptionError, MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub
#End Region
End Class
