Imports System.Windows.Controls

Public Class UserControl_RenameConfigurationDetail

    ''' <summary>
    ''' Page listing a configuration's rename rules in ListBox_RenameRules.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            Dim viewModel As Object = Me.DataContext
        Catch ex As Exception

        End Try
    End Sub
End Class
