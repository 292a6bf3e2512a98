' Enables a bound control only when the bound count is exactly one, and leaves it disabled for
' every other count.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Public Class Converter_SelectedItemsCountToEnabled
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim L_Enabled As Object = False
        Try


            ' For example, 0 or 2 falls to Case Else and stays False, and Nothing converts to 0
            ' and also stays False.
            Select Case CType(value, Integer)
                Case 1
                    L_Enabled = True
                Case Else
            End Select

        Catch ex As Exception
            ' A value that cannot become an Integer shows the message and returns False.
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return L_Enabled
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException("تناسب نسب القياس")
    End Function
End Class
