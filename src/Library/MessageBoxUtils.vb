Imports System.Windows

Namespace Global.MessageBoxUtils

    ''' <summary>
    ''' Shows a WPF message box in front of the application's main window.
    ''' </summary>
    Public Class WPFMessageBox

        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal button As MessageBoxButton, ByVal icon As MessageBoxImage) As MessageBoxResult
            Dim owner As Window = If(Application.Current IsNot Nothing, Application.Current.MainWindow, Nothing)
            If owner IsNot Nothing AndAlso owner.IsVisible Then
                Return MessageBox.Show(owner, text, caption, button, icon)
            End If
            Return MessageBox.Show(text, caption, button, icon)
        End Function

    End Class

End Namespace
