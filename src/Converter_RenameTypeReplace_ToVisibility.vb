Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data
Public Class Converter_RenameTypeReplace_ToVisibility
    Implements IValueConverter

    ''' <summary>
    ''' Shows the replace options only when the value equals ENUM_RENAME_TYPE.Replace. Every other rename
    ''' type collapses them, and a value that cannot convert to Integer also leaves them collapsed.
    ''' </summary>
    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim L_Visibility As Object = Visibility.Collapsed
        Try


            Select Case CType(value, Integer)
                Case BussinessData.ENUM_RENAME_TYPE.Replace
                    L_Visibility = Visibility.Visible
                Case Else
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ReplaceEnabled", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
        Return L_Visibility
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException("ReplaceEnabled")
    End Function
End Class
