' Turns a Boolean into a Visibility for binding: True shows the element, and anything else hides
' it but keeps its layout space.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Public Class Converter_BooleanToVisibilityHidden
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim L_Visibility As Object = Visibility.Hidden

        Try

            ' Nothing converts to False, so a missing value leaves the element Hidden.
            If CType(value, Boolean) Then
                L_Visibility = Visibility.Visible
            End If '--> not visiable by default


        Catch ex As Exception
            ' A value that cannot become a Boolean is rethrown as NotImplementedException, so the
            ' binding sees an error and no message box appears.
            Throw New NotImplementedException("تناسب نسب القياس")
        End Try

        Return L_Visibility

    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException("تناسب نسب القياس")
    End Function
End Class
