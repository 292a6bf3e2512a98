' WPF binding converters that turn booleans, enum values and selection indexes into visibility,
' checked or enabled values. Each class is independent and holds no state, so one instance can
' serve many bindings. The converter parameter steers the result only in the boolean-to-visibility
' and enum converters. Only the enum converter supports writing back to the source; the others
' throw from ConvertBack.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data


Public Class Converter_BooleanToVisibility
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert

        ' Hidden is the fallback, so a false value with any parameter except "OldName" stays
        ' Hidden. A true value gives Visible for every parameter.
        Dim visibility As Object = Windows.Visibility.Hidden
        Try
            Dim param As String = CStr(parameter)
            ' CBool(Nothing) is False, so a null value takes the false branch. A value that cannot
            ' convert lands in the Catch and surfaces as NotImplementedException.
            If CBool(value) = True Then
                Select Case param
                    Case "IsHeaderProperty"
                        visibility = Windows.Visibility.Visible
                    Case "OldName"
                        visibility = Windows.Visibility.Visible
                    Case Else
                        visibility = Windows.Visibility.Visible
                End Select
            Else
                Select Case param
                    Case "NameProperty"
                        visibility = Windows.Visibility.Hidden
                    Case "OldName"
                        ' Collapsed also frees the layout space, unlike Hidden. For example, False
                        ' with "OldName" gives Collapsed, while False with "IsHeaderProperty"
                        ' gives Hidden.
                        visibility = Windows.Visibility.Collapsed
                End Select
            End If
        Catch ex As Exception

            Throw New NotImplementedException("The Method or Operation is not implemented Old Name")
        End Try

        Return visibility

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack

        Throw New NotImplementedException("The Method or Operation is not implemented for ConvertBack")

    End Function

End Class

Public Class Converter_PCDInvisibleToControlVisible
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert

        Dim visibility As Object = Windows.Visibility.Hidden
        Try
            ' This is the inverse mapping: False or Nothing gives Visible and True gives Hidden. A
            ' failed conversion shows a message box and still returns Hidden.
            If CBool(value) <> True Then
                visibility = Windows.Visibility.Visible
            End If

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "PCDRenameTool error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return visibility

    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack

        Throw New NotImplementedException("The Method or Operation is not implemented.")

    End Function

End Class

Public Class Converter_EnumMatchToBooleanConverter
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        Dim back As Object

        If (value IsNot Nothing) AndAlso (parameter IsNot Nothing) Then
            Dim enumvalue As String = value.ToString()
            Dim targetvalue As String = parameter.ToString()

            ' The string forms are compared ignoring case, so a value Fast and the parameter
            ' "fast" give True. A null value or parameter gives False.
            back = enumvalue.Equals(targetvalue, StringComparison.InvariantCultureIgnoreCase)
        Else
            back = False
        End If
        Return back
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        Dim back As Object

        If (value IsNot Nothing) AndAlso (parameter IsNot Nothing) Then
            Dim useValue As Boolean = CBool(value)
            Dim targetvalue As String = parameter.ToString()
            ' The parameter must name a member of the binding's target enum type. Otherwise
            ' Enum.Parse throws ArgumentException.
            Dim parsed As Object = [Enum].Parse(targetType, targetvalue)
            If useValue Then
                back = parsed
            Else
                ' Binding.DoNothing leaves the source unchanged. Only a control turning true
                ' writes a value, so one that turns false cannot overwrite it.
                back = Binding.DoNothing
            End If
        Else
            back = Nothing
        End If

        Return back
    End Function
End Class

Public Class Converter_SelectedIndexToEnabled
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert

        Dim back As Object = False
        Try
            ' -1 is the selector's no-selection index, so any real index, including 0, enables.
            ' CInt(Nothing) is 0 and also enables, while a failed conversion shows a message and
            ' returns False.
            If CInt(value) <> -1 Then
                back = True
            Else
                back = False
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "PCDRenameTool error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

        Return back
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack

        Throw New NotImplementedException("The Method or Operation is not implemented.")
    End Function

End Class
