' Maps a rename type to a Visibility for a one-way WPF binding. The bound element is shown only
' for Append and InsertBefore, and it is collapsed for every other value.
Imports System.Windows
Imports System.Windows.Data
Imports System.Globalization
Imports System.Windows.Controls

Imports PCDMIS_RenameTool.BussinessData


Public Class Converter_RenameTypeAppend_ToVisibility
    Implements IValueConverter

    Public Function Convert(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.Convert
        ' Collapsed is the default, so it is kept for other rename types and for values that
        ' cannot be cast.
        Dim returnValue = Visibility.Collapsed
        Try
            Dim eRenameAction = CType(value, ENUM_RENAME_TYPE)

            ' Both of these rename types need the extra input, so both give Visible.
            If eRenameAction = ENUM_RENAME_TYPE.Append Then
                returnValue = Visibility.Visible
            ElseIf eRenameAction = ENUM_RENAME_TYPE.InsertBefore Then
                returnValue = Visibility.Visible
            End If
        Catch ex As Exception
            ' Failures show a warning box and still return Collapsed.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
        Return returnValue
    End Function

    Public Function ConvertBack(ByVal value As Object, ByVal targetType As Type, ByVal parameter As Object, ByVal culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
        ' Converting back always throws.
        Throw New NotImplementedException()
    End Function
End Class
