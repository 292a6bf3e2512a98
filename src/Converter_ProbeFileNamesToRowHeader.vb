' A binding converter that returns Nothing for every input and cannot convert back.
Imports System.Globalization
Imports System.Windows.Data
Public Class Converter_ProbeFileNamesToRowHeader
    Implements IValueConverter

    Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' The value, parameter and culture are all ignored, so the bound target always receives
        ' Nothing.
        Return Nothing
    End Function

    Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Throw New NotImplementedException("تناسب نسب القياس")
    End Function
End Class
