' Once the control has loaded, it preselects the first entry of its rename-configuration list box
' and shows any exception in a warning message box.
Imports System.Windows
Imports System.Windows.Controls

Public Class UserControl_SelectRenameConfigurations

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub UserControl_SelectRenameConfigurations_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Skip the selection when the list is empty, because index 0 would not exist.
            If ListBox_RenameConfigurations.Items.Count > 0 Then
                ' Set Selection of ListBox
                ListBox_RenameConfigurations.SelectedIndex = 0
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
End Class
