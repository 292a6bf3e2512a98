' WPF value converter that maps a Boolean to Visibility when the converter parameter reads
' "Visibility". A Nothing value always collapses the element, and conversion errors show a message
' box and return Nothing.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

Namespace Converter
Public Class Converter_ParameterToObject
  Implements IValueConverter


  Public Function Convert(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert
    Dim result As Object = Nothing

    'value: Boolean - parameter: Visibility

    Dim locParam As String = String.Empty

    Try
      If value IsNot Nothing Then
        ' ToString throws if no ConverterParameter is set, and the catch then reports it with no
        ' parameter text.
        locParam = parameter.ToString()
        ' Only "Visibility" yields a result: Visible for True, Collapsed for False. Any other
        ' parameter gives Nothing.
        If locParam = "Visibility" Then
          ' CBool also accepts numbers and "True"/"False" strings, with 0 giving Collapsed; other
          ' types throw into the catch.
          result = If(CBool(value), Visibility.Visible, Visibility.Collapsed)
        Else
          result = Nothing
        End If
      Else
        ' This is checked before the parameter, so Nothing collapses even when the parameter isn't
        ' "Visibility".
        result = Visibility.Collapsed
      End If
    Catch ex As Exception
      MessageBox.Show(ex.Message + ControlChars.NewLine + locParam, "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
    End Try

    Return result
  End Function

  Public Function ConvertBack(value As Object, targetType As System.Type, parameter As Object, culture As System.Globalization.CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
    Return New NotImplementedException()
  End Function
End Class
End Namespace
