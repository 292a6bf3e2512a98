' Chooses a style for AvalonDock layout items by the type of the item's view model. Styles are
' assigned through the properties, and SelectStyle maps known types onto them.
Imports Xceed.Wpf.AvalonDock
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports PCDMIS_RenameTool.ViewModel

Namespace ViewModel
Public Class ViewModel_AvalonPaneSelectorStyle
    Inherits StyleSelector

    ''' <summary>
    ''' SelectStyle never returns ToolStyle, LayoutAnchorableStyle or FileStyle.
    ''' </summary>
    Public Property ToolStyle As Style
    Public Property LayoutAnchorableStyle As Style
    Public Property AnchorableStyle As Style
    Public Property DocumentStyle As Style
    Public Property FileStyle As Style

    Public Overrides Function SelectStyle(item As Object, container As DependencyObject) As Style
        If item IsNot Nothing Then
            ' Select Case True takes the first Case whose TypeOf test holds, so order matters if
            ' one type derives from the other.
            Select Case True
                Case TypeOf item Is ViewModel_RenameConfigurations
                    Return AnchorableStyle
                Case TypeOf item Is ViewModel_RenameConfiguration
                    Return DocumentStyle
                Case Else
                    Return MyBase.SelectStyle(item, container)
            End Select
        End If
        ' A Nothing item gets Nothing rather than the base selector's result.
        Return Nothing
    End Function
End Class
End Namespace
