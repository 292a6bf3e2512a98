' Links an enum property to a boolean target such as a radio button, with ConverterParameter
' naming one enum member. Convert reports whether the bound value matches that name. ConvertBack
' parses the name into the target enum type when checked.
Imports System.Globalization
Imports System.Windows.Data

Public Class Converter_EnumMatchToBooleanConverterEdit
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) _
    As Object Implements IValueConverter.Convert
        If value Is Nothing Then
            Return False
        End If

        If parameter Is Nothing Then
            Return False
        End If
        Dim checkValue As String = value.ToString()
        Dim targetValue As String = parameter.ToString()

        ' The comparison uses names, not numbers. A value whose ToString is "Metro" with the
        ' parameter "METRO" yields True.
        Return checkValue.Equals(targetValue, StringComparison.InvariantCultureIgnoreCase)
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) _
        As Object Implements IValueConverter.ConvertBack
        If value Is Nothing Then
            Return Nothing
        End If

        If parameter Is Nothing Then
            Return Nothing
        End If

        Dim isChecked As Boolean = CBool(value)
        Dim targetValue As String = parameter.ToString()

        ' Enum.Parse throws if the parameter is not a member name of targetType. CBool above
        ' throws for values it cannot convert.
        Return If(isChecked, [Enum].Parse(targetType, targetValue), Nothing)
    End Function
End Class
