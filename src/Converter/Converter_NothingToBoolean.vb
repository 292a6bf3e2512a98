' WPF value converter that reports whether a bound value is present: Nothing converts to False and
' any other value to True.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

Namespace Converter
Public Class Converter_NothingToBoolean
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
        Dim result As Object = True

        Try
            ' Only Nothing counts as absent; an empty string, zero or False still gives True.
            If value Is Nothing Then
                result = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return result
    End Function

    Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
        Return New NotImplementedException()
    End Function
End Class
End Namespace
