' Enables a bound control whenever the binding supplies an object, and leaves it disabled when the
' binding supplies Nothing.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Public Class Converter_SelectedItemToEnabled
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim L_Enabled As Object = False
        Try


            ' Only the reference is tested, so any non-null object enables the control, including
            ' an empty string or a boxed zero.
            If Not value Is Nothing Then
                L_Enabled = True
            End If '--> not enabled by default

        Catch ex As Exception
            ' If this path is reached, the message is shown and False is returned.
            MessageBox.Show(ex.Message, "Selected item is not enabled", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return L_Enabled
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException("Selected item is not enabled")
    End Function
End Class
