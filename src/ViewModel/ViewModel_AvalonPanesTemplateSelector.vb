' Chooses each docked pane's DataTemplate from the run-time type of its view model, returning one
' of four assignable templates and deferring to the base selector for any other type.
Imports System.Windows
Imports System.Windows.Controls

Namespace ViewModel
    Public Class ViewModel_AvalonPanesTemplateSelector
        Inherits DataTemplateSelector
        ''' <summary>
        ''' A template left unassigned is Nothing, and SelectTemplate then returns Nothing for that
        ''' view model type.
        ''' </summary>
        Public Property DataTemplate_RenameConfiguration As DataTemplate
        Public Property DataTemplate_RenameConfigurations As DataTemplate
        Public Property DataTemplate_Anchorable As DataTemplate
        Public Property DataTemplate_PropertyGrid As DataTemplate

        Public Overrides Function SelectTemplate(item As Object, container As DependencyObject) As DataTemplate

            ' Select Case True runs the first Case whose TypeOf test holds, so a type matching
            ' several cases gets the earliest one.
            Select Case True
                Case TypeOf (item) Is ViewModel_WorkSpace
                    Return DataTemplate_Anchorable
                Case TypeOf (item) Is ViewModel_RenameConfiguration
                    Return DataTemplate_RenameConfiguration

                Case TypeOf (item) Is ViewModel_RenameConfigurations
                    Return DataTemplate_RenameConfigurations

                Case TypeOf (item) Is ViewModel_WorkspaceSettings
                    Return DataTemplate_PropertyGrid
                Case Else
                    Return MyBase.SelectTemplate(item, container)
            End Select

        End Function

    End Class
End Namespace
