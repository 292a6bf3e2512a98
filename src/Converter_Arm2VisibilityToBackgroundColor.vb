' Turns a bound visibility value into a background brush. Visible gives LightGreen, and any other
' value keeps the shared default brush from Module_GlobalDeclarations, so a control is tinted only
' while the related element shows.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Public Class Converter_Arm2VisibilityToBackgroundColor
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim L_BackgroundBrush As Object = Module_GlobalDeclarations.m_DefaultBackgroundBrush

        Try


            ' Visible is 0 in the enum, so it is the only value that matches this case. Collapsed
            ' (2) falls to Case Else, and Nothing also converts to 0.
            Select Case CType(value, Byte)
                Case Windows.Visibility.Visible
                    L_BackgroundBrush = System.Windows.Media.Brushes.LightGreen
                Case Else
            End Select

        Catch ex As Exception
            ' A value that cannot become a Byte shows the message and still returns the default
            ' brush.
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return L_BackgroundBrush
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException("تناسب نسب القياس")
    End Function
End Class
