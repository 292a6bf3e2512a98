' Turns a Visibility into a brush for a one-way WPF binding. The result is OrangeRed unless the
' value is Hidden or Collapsed, in which case it is Transparent.
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Media

Public Class Converter_DockPanel_Arm2VisibilityToArm1BackgroundColor
    Implements IValueConverter

    Public Function Convert(ByVal value As Object,
                            ByVal targetType As Type,
                            ByVal parameter As Object,
                            ByVal culture As CultureInfo
                            ) As Object Implements IValueConverter.Convert
        ' OrangeRed is the fallback, so a value that fails the cast still returns it after the
        ' warning box.
        Dim returnValue = Brushes.OrangeRed
        Try
            Dim val = CType(value, System.Windows.Visibility)

            ' Example: Collapsed gives Transparent, while Visible gives OrangeRed.
            If val = Visibility.Hidden OrElse val = Visibility.Collapsed Then
                returnValue = Brushes.Transparent
            End If
        Catch ex As Exception
            ' The error is shown to the user instead of being rethrown, so the binding still
            ' receives a brush.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
        Return returnValue
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' Converting back is not supported and always throws.
        Throw New NotImplementedException()
    End Function
End Class
