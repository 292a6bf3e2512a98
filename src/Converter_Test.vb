' Passes a Boolean through for a one-way WPF binding, after CBool has converted the incoming
' value. True gives True and False gives False.
#Region "Imports"
Imports System.Windows.Data
Imports System.Globalization
#End Region

Public Class Converter_Test
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim returnValue = True
        Try
            ' CBool accepts any value it can convert, so the string "False" also gives False.
            If Not CBool(value) Then
                returnValue = False
                Exit Try
            End If

        Catch ex As Exception
            ' A value CBool cannot convert is reported by throwing this exception, so no result is
            ' returned.
            Throw New NotImplementedException("ERROR: ExceptionError: MeasurablesBoxNotifyText == Wrong parameter")
        End Try

        Return returnValue
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' Converting back always throws.
        Throw New NotImplementedException()
    End Function
End Class
