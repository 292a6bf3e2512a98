Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.MessageBox
Imports System.Windows.MessageBoxButton
Imports System.Windows.MessageBoxImage
Imports System.Windows.MessageBoxResult
Imports Xceed.Wpf.AvalonDock
Imports Xceed.Wpf.AvalonDock.Layout

Public Class UserControl_EditConfiguration
    '-------------------------------------- Variables for Localization --------------------------------------
    Public Property Localize As ViewModel.Localize

    '-------------------------------------- GUI constructor --------------------------------------
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' The control itself (Localize) is its DataContext; its inner Grid binds the
            ' configuration selected in the workspace (see the XAML).
            Me.DataContext = Me
            Localize = ViewModel.ViewModel_WorkSpace.Workspace.Localize
            ' Titles are copied once here, so a later language change does not update them.
            LayoutDocument_Tips.Title = Localize.Title.LayoutDocument_Tips
            LayoutDocument_Probes.Title = Localize.Title.LayoutDocument_Probes
            LayoutDocument_VirtualMachine.Title = Localize.Title.LayoutDocument_VirtualMachine
            LayoutDocument_Mirror.Title = Localize.Title.LayoutDocument_Mirror
        Catch ex As Exception
            ' The caption uses a fixed resource, not Localize, so it still appears when loading
            ' Localize failed.
            MessageBox.Show(ex.Message, My.Resources.English_Common_ERROR, MessageBoxButton.OK, Exclamation)
        End Try
    End Sub
End Class
