' WPF binding converters that turn view-model state into Visibility values, plus one that maps a
' theme enum to an AvalonDock theme object. The single-value converters receive the bound
' view-model itself (ViewModel_ConvertRuleTip or ViewModel_RenameConfiguration) and test its
' properties. The multi-value converter instead reads an editable flag and a tip ID from two
' separate bindings. Each Visibility converter starts from a default result and changes it only
' when its condition holds, so unexpected input falls back to that default. Apart from the theme
' converter, which passes integers back unchanged, no ConvertBack method produces a converted
' value.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

Imports PCDMIS_RenameTool.ViewModel
Imports PCDMIS_RenameTool.Global_Variables

Namespace Converter

    ''' <summary>
    ''' Shows the tip-number text box when the rule view-model is editable or already holds at least
    ''' one tip-number pair; otherwise it collapses the box.
    ''' </summary>
    Public Class Converter_IsTextBox_TipnumberVisible
        Implements System.Windows.Data.IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

            Dim nResult As Object = Visibility.Collapsed
            Try
                Dim vm As ViewModel_ConvertRuleTip = TryCast(value, ViewModel_ConvertRuleTip)

                ' A null TipNumberPairs counts the same as an empty list. For example, IsEditable
                ' False with three pairs gives Visible, and IsEditable False with no pairs gives
                ' Collapsed.
                If (vm Is Nothing) = False _
                    AndAlso (vm.IsEditable = True _
                    OrElse (vm.TipNumberPairs IsNot Nothing _
                    AndAlso vm.TipNumberPairs.Count > 0)) Then

                    nResult = Visibility.Visible

                End If

            Catch ex As Exception

                ' Errors are reported in a message box and are not rethrown, so the binding still
                ' receives the current result, which is normally Collapsed.
                MessageBox.Show(ex.Message, Lang(3380), MessageBoxButton.OK, MessageBoxImage.Exclamation)

            End Try

            Return nResult
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Return New NotImplementedException(Lang(3466))
        End Function

    End Class

    ''' <summary>
    ''' Collapses the target only for a null binding value. Any non-null object, including an empty
    ''' string or zero, gives Visible.
    ''' </summary>
    Public Class Converter_NothingToVisibility
        Implements System.Windows.Data.IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

            Dim nResult As Object = Visibility.Visible
            Try
                If value Is Nothing Then
                    nResult = Visibility.Collapsed
                End If

            Catch ex As Exception
                MessageBox.Show(ex.Message, Lang(3380), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try

            Return nResult
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Return New NotImplementedException(Lang(3466))
        End Function

    End Class

    Public Class MultiConverter_IsTextBox_TipnumberVisible
        Implements System.Windows.Data.IMultiValueConverter


        ''' <summary>
        ''' Expects two bound values in this order: the editable flag, then the tip ID.
        ''' </summary>
        Public Function Convert(values() As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IMultiValueConverter.Convert
            ' values(0)   Boolean   IsEditable
            ' values(1)   Integer   TipID
            Dim nResult As Object = Visibility.Collapsed
            Try
                Dim bIsEditable As Boolean = False
                Dim nID As Integer = 0
                ' This inner Try catches both a failed cast and an array with fewer than two
                ' entries. Either one, such as an unset binding value, returns Collapsed without a
                ' message.
                Try
                    bIsEditable = CType(values(0), Boolean)
                    nID = CType(values(1), Integer)
                Catch ex As Exception
                    Return nResult
                End Try

                ' Only an editable row whose ID is still 0 shows the box. For example, True with 0
                ' gives Visible, True with 5 gives Collapsed, and False with 0 gives Collapsed.
                If (bIsEditable = True) AndAlso (nID = 0) Then

                    nResult = Visibility.Visible

                End If

            Catch ex As Exception

                MessageBox.Show(ex.Message, Lang(3560), MessageBoxButton.OK, MessageBoxImage.Exclamation)

            End Try

            Return nResult
        End Function

        Public Function ConvertBack(value As Object, targetTypes() As Type, parameter As Object, culture As CultureInfo) As Object() Implements System.Windows.Data.IMultiValueConverter.ConvertBack
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Creates a new AvalonDock theme instance on every conversion of an ENUM_AVALONTHEME value.
    ''' </summary>
    Public Class Converter_EnumToAnyValue
        Implements System.Windows.Data.IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

            Dim nValue As Object

            If TypeOf value Is ENUM_AVALONTHEME Then

                Select Case value
                    Case ENUM_AVALONTHEME.AERO
                        nValue = New Xceed.Wpf.AvalonDock.Themes.AeroTheme

                    Case ENUM_AVALONTHEME.VS2010
                        nValue = New Xceed.Wpf.AvalonDock.Themes.VS2010Theme

                    Case ENUM_AVALONTHEME.METRO
                        nValue = New Xceed.Wpf.AvalonDock.Themes.MetroTheme()

                    ' The Expression and Office 2007 entries all map to AeroTheme, so choosing
                    ' them looks the same as choosing AERO.
                    Case ENUM_AVALONTHEME.EXPRESSION_DARK : nValue = New Xceed.Wpf.AvalonDock.Themes.AeroTheme
                    Case ENUM_AVALONTHEME.EXPRESSION_LIGHT : nValue = New Xceed.Wpf.AvalonDock.Themes.AeroTheme
                    Case ENUM_AVALONTHEME.OFFICE2007_SILVER : nValue = New Xceed.Wpf.AvalonDock.Themes.AeroTheme
                    Case ENUM_AVALONTHEME.OFFICE2007_BLACK : nValue = New Xceed.Wpf.AvalonDock.Themes.AeroTheme
                    Case ENUM_AVALONTHEME.OFFICE2007_BLUE : nValue = New Xceed.Wpf.AvalonDock.Themes.AeroTheme

                    Case ENUM_AVALONTHEME.GENERIC
                        nValue = New Xceed.Wpf.AvalonDock.Themes.GenericTheme

                    ' An enum value not listed above is returned as the enum itself, not as a
                    ' theme object.
                    Case Else : nValue = value

                End Select

            Else

                ' Binding.DoNothing makes WPF leave the target property at its current value
                ' instead of setting it.
                nValue = Binding.DoNothing

            End If

            Return nValue

        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Dim nResult As Object

            ' Only integers are written back to the source. Any other value, including a theme
            ' object, leaves the source untouched.
            If TypeOf value Is Integer Then
                nResult = value
            Else
                nResult = Binding.DoNothing
            End If

            Return nResult

        End Function

    End Class

    ''' <summary>
    ''' Shows the target when arm 1 has valid tip-ID rules, or when the configuration is dual-arm
    ''' and arm 2 has valid rules.
    ''' </summary>
    Public Class Converter_AreValidTipIDConversionRulesPresent
        Implements System.Windows.Data.IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

            Dim vm As ViewModel_RenameConfiguration
            Dim result As Object = Visibility.Collapsed
            Try

                ' Select Case True runs the first case whose expression is True, so the order of
                ' the cases below decides the result.
                Select Case True
                    Case (value Is Nothing)                                                                         ' if null

                        result = Visibility.Collapsed

                    Case Else

                        vm = TryCast(value, ViewModel_RenameConfiguration)
                        Select Case True
                            Case vm Is Nothing

                                result = Visibility.Collapsed

                            ' Arm 1 is checked first. Valid arm-1 entries give Visible even on a
                            ' single-arm setup, and the arm-2 view-model is then never read.
                            Case vm.VM_ConvertRuleTip_Arm1.HasValidEntries = True

                                result = Visibility.Visible

                            ' This empty case keeps the default Collapsed for single-arm setups
                            ' whose arm 1 has no valid entries. It also stops the arm-2 check from
                            ' running.
                            Case vm.IsDualArm = False

                            ' Collapsed stays for a dual-arm setup where neither arm has valid
                            ' entries. For example, IsDualArm True with only arm 2 valid falls
                            ' through to Case Else and gives Visible.
                            Case vm.VM_ConvertRuleTip_Arm2.HasValidEntries = False

                            Case Else

                                result = Visibility.Visible

                        End Select

                End Select

            Catch ex As Exception

                ' Any exception here, such as a null arm view-model, is replaced by a
                ' NotImplementedException carrying a localized text. The original message is not
                ' kept.
                Throw New NotImplementedException(Lang(3668))

            End Try

            Return result
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Throw New NotImplementedException(Lang(3724))
        End Function

    End Class

    ''' <summary>
    ''' The single-arm counterpart of the converter above: it shows the target only when the given
    ''' rule view-model reports HasValidEntries.
    ''' </summary>
    Public Class Converter_IsValidTipIDConversionRulePresent
        Implements System.Windows.Data.IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.Convert

            Dim vm As ViewModel_ConvertRuleTip
            Dim result As Object = Visibility.Collapsed
            Try

                Select Case True
                    Case (value Is Nothing)                                                                         ' if null

                        result = Visibility.Collapsed

                    Case Else

                        vm = TryCast(value, ViewModel_ConvertRuleTip)
                        Select Case True
                            Case vm Is Nothing

                                result = Visibility.Collapsed

                            ' A False result here and a null view-model both give Collapsed, so
                            ' Case Else is reached only when HasValidEntries is True.
                            Case vm.HasValidEntries = False

                                result = Visibility.Collapsed

                            Case Else

                                result = Visibility.Visible

                        End Select

                End Select

            Catch ex As Exception

                Throw New NotImplementedException(Lang(3668))

            End Try

            Return result
        End Function

        Public Function ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements System.Windows.Data.IValueConverter.ConvertBack
            Throw New NotImplementedException(Lang(3724))
        End Function

    End Class


End Namespace
