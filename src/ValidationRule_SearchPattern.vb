' Checks that each convert-rule search pattern edited in a binding group is a valid regular
' expression. Each pattern is passed to the Regex constructor, and a parse failure raises an
' exception. The catch block turns that exception's message into an invalid result. Items of any
' other type leave the result unchanged.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Windows.Controls
Imports System.Windows.Data

Public Class ValidationRule_SearchPattern
    Inherits ValidationRule

    Public Overrides Function Validate(value As Object, cultureInfo As CultureInfo) As ValidationResult
        Dim result As New ValidationResult(True, "")
        Try
            ' If value is not a BindingGroup, the cast throws and the catch block reports the cast
            ' error as the validation message.
            Dim bindingGroup As BindingGroup = DirectCast(value, BindingGroup)

            ' Loop through each object being edited, e.g. search patterns in both factory convert rule list and workpart convert rule list in the popup.
            If (bindingGroup.Items.Count > 0) Then
                For Each item In bindingGroup.Items
                    ' Items are matched by their short type name only; any other item type falls
                    ' through without affecting the result.
                    Select Case item.GetType.Name
                        Case GetType(BussinessData.Class_ConvertRuleID).Name
                            Dim aConversionRuleID As BussinessData.Class_ConvertRuleID = DirectCast(item, BussinessData.Class_ConvertRuleID)
                            If aConversionRuleID.SearchPattern <> "" Then
                                ' The Regex is built only so that its constructor throws on a bad
                                ' pattern, for example an unbalanced "(". An empty pattern skips
                                ' the check and counts as valid.
                                Dim aRegex As New Regex(aConversionRuleID.SearchPattern)
                            End If
                            result = ValidationResult.ValidResult

                        Case GetType(PCDMIS_RenameTool.ViewModel.ViewModel_ConvertRuleID).Name
                            Dim aConversionRuleID As ViewModel.ViewModel_ConvertRuleID = DirectCast(item, ViewModel.ViewModel_ConvertRuleID)
                            If aConversionRuleID.SearchPattern <> "" Then
                                Dim aRegex As New Regex(aConversionRuleID.SearchPattern)
                            End If
                            result = ValidationResult.ValidResult
                    End Select
                Next
            End If
        Catch ex As Exception
            ' The first bad pattern ends the loop, so items after it are not checked.
            result = New ValidationResult(False, ex.Message)
        End Try

        Return result
    End Function
End Class
