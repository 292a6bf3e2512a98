' Turns a theme enumeration value into a BitmapImage loaded from a pack URI among the
' application's resources, for use in one-way WPF bindings. Input that is not that enumeration
' passes Binding.DoNothing back, so the bound target keeps its current value. Convert catches any
' exception and shows it in a warning message box. ConvertBack always throws.
Imports System.Globalization
Imports System.Windows.Data
Imports System.Windows.Media.Imaging
Imports System.Windows

Namespace Converter
    Public Class Converter_ThemeEnumToImage
        Implements IValueConverter


        Public Function Convert(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.Convert

            Dim returnImage As BitmapImage
            ' Binding.DoNothing stays the result for non-enum input, and also when construction
            ' throws, because the assignment at the end of the Try is then skipped.
            Dim ReturnValue As Object = Binding.DoNothing

            Try
                If TypeOf value Is ENUM_AVALONTHEME Then
                    ' This empty BitmapImage is what gets returned for an enum value that matches
                    ' none of the cases below.
                    returnImage = New BitmapImage

                    Select Case value

                        Case ENUM_AVALONTHEME.AERO
                            ' Each URI points to an image built into the application assembly, and
                            ' the image is loaded when the BitmapImage is constructed.
                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/Aero.png"))

                        Case ENUM_AVALONTHEME.EXPRESSION_DARK

                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/ExpressionDark.png"))

                        Case ENUM_AVALONTHEME.EXPRESSION_LIGHT

                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/expressionlight.png"))

                        Case ENUM_AVALONTHEME.METRO
                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/Metro.png"))

                        Case ENUM_AVALONTHEME.VS2010

                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/VS2010.png"))

                        Case ENUM_AVALONTHEME.OFFICE2007_BLACK
                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/Office2007Black.png"))

                        Case ENUM_AVALONTHEME.OFFICE2007_BLUE
                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/Office2007Blue.png"))

                        Case ENUM_AVALONTHEME.OFFICE2007_SILVER

                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/Office2007Silver.png"))

                        Case ENUM_AVALONTHEME.GENERIC
                            returnImage = New BitmapImage(New Uri("pack://application:,,,/Resources/Themes/Generic.png"))

                    End Select

                    ReturnValue = returnImage
                End If
            Catch ex As Exception
                ' The message box replaces propagation, so a bad resource shows a warning and the
                ' image stays unchanged.
                MessageBox.Show(ex.Message, "Exception", MessageBoxButton.OK, MessageBoxImage.Warning)

            End Try

            Return ReturnValue
        End Function

        Public Function ConvertBack(ByVal value As Object, ByVal targetType As System.Type, ByVal parameter As Object, ByVal culture As System.Globalization.CultureInfo) As Object Implements IValueConverter.ConvertBack
            ' A binding using this converter must be OneWay, or writing back would raise this
            ' exception.
            Throw New NotImplementedException("ConvertBack is not used")
        End Function

    End Class
End Namespace
