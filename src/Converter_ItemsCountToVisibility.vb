' Shows a bound element only when a bound count is positive, and otherwise collapses it so that it
' takes no layout space.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Public Class Converter_ItemsCountToVisibility
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim L_Visibility As Object = Visibility.Collapsed

        Try

            ' Zero, negative numbers and Nothing, which converts to 0, all stay Collapsed; a
            ' numeric string such as "3" converts and shows the element.
            If CType(value, Integer) > 0 Then
                L_Visibility = Visibility.Visible
            End If

        Catch ex As Exception
            ' If the cast fails, the message is shown and Collapsed is returned.
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return L_Visibility

    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException("تناسب نسب القياس")
    End Function
End Class
