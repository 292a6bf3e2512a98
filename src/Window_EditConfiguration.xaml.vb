' Dialog window for editing one rename configuration held by the shared workspace view model.
' Either constructor registers the window on the workspace and picks the configuration to edit. It
' then saves that configuration's state in OriginalRenameConfiguration, makes both convert-rule
' tips editable and binds to the workspace. The OK and Cancel handlers only record the chosen exit
' in ExitFromDialog. The Closing handler then reads it to decide whether the close goes ahead and
' with which DialogResult.
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel

Partial Public Class Window_EditConfiguration
    Inherits Window

    ''' <summary>
    ''' Workspace passed in at construction; the button handlers reach the rename configuration list
    ''' through it.
    ''' </summary>
    Private i_VM_Workspace As ViewModel.ViewModel_WorkSpace
    Property VM_SelectedRenameConfiguration As ViewModel.ViewModel_RenameConfiguration
    Public Sub New(ByRef _VM_Workspace As ViewModel.ViewModel_WorkSpace)

        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()

        Try
            Me.i_VM_Workspace = _VM_Workspace
            Me.i_VM_Workspace.Window_EditConfiguration = Me
            ' If the list has no selected item this is Nothing, so the next use of it raises an
            ' exception that the Catch shows as a message.
            Me.VM_SelectedRenameConfiguration = Me.i_VM_Workspace.VM_RenameConfigurations.SelectedItem
            Me.LayoutDocument_EditConfiguration.Title = Me.i_VM_Workspace.Localize.Title.Configuration
            ' The snapshot is taken before any editing in this window, so it holds the state from
            ' when the dialog opened.
            Me.VM_SelectedRenameConfiguration.OriginalRenameConfiguration = Me.VM_SelectedRenameConfiguration.RenameConfiguration.DeepCopy()
            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            Me.VM_SelectedRenameConfiguration.VM_ConvertRuleTip_Arm1.IsEditable = True
            Me.VM_SelectedRenameConfiguration.VM_ConvertRuleTip_Arm2.IsEditable = True
            Me.DataContext = _VM_Workspace
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Edits the given configuration instead of the selected one; its snapshot comes from
    ''' Read_RenameConfig rather than DeepCopy.
    ''' </summary>
    Public Sub New(ByRef _VM_Workspace As ViewModel.ViewModel_WorkSpace, ByRef _VM_SelectedRenameConfiguration As ViewModel.ViewModel_RenameConfiguration)

        ' Dieser Aufruf ist für den Designer erforderlich.
        Me.InitializeComponent()

        Try
            Me.i_VM_Workspace = _VM_Workspace
            Me.i_VM_Workspace.Window_EditConfiguration = Me
            Me.VM_SelectedRenameConfiguration = _VM_SelectedRenameConfiguration
            Me.LayoutDocument_EditConfiguration.Title = Me.i_VM_Workspace.Localize.Title.Configuration
            Me.VM_SelectedRenameConfiguration.OriginalRenameConfiguration = Me.VM_SelectedRenameConfiguration.Read_RenameConfig
            Me.VM_SelectedRenameConfiguration.VM_ConvertRuleTip_Arm1.IsEditable = True
            Me.VM_SelectedRenameConfiguration.VM_ConvertRuleTip_Arm2.IsEditable = True
            DataContext = _VM_Workspace

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Starts as CLOSER, so any close request made before a button handler changes it is cancelled.
    ''' </summary>
    Property ExitFromDialog As ViewModel.ENUM_EXITFROMDIALOG = ViewModel.ENUM_EXITFROMDIALOG.CLOSER
    Private Sub Window_EditConfiguration_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Try
            ' CANCEL matches no case, so the close proceeds and DialogResult is left unset.
            Select Case Me.ExitFromDialog
                Case ViewModel.ENUM_EXITFROMDIALOG.OK
                    DialogResult = True
                Case ViewModel.ENUM_EXITFROMDIALOG.CLOSER
                    e.Cancel = True
            End Select
            ' Only a close that goes ahead makes the tips read-only again.
            If Not e.Cancel Then
                Me.VM_SelectedRenameConfiguration.VM_ConvertRuleTip_Arm1.IsEditable = False
                Me.VM_SelectedRenameConfiguration.VM_ConvertRuleTip_Arm2.IsEditable = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub
    Private Sub Button_Ok_Click(sender As Object, e As RoutedEventArgs)
        Try
            If Me.i_VM_Workspace.VM_RenameConfigurations.SelectedItem IsNot Nothing Then
                ' Clears the rule selection of the workspace's selected configuration, which can
                ' differ from the one passed to the second constructor.
                Me.i_VM_Workspace.VM_RenameConfigurations.SelectedItem.VM_ConvertIDRules.SelectedIndex = -1
            End If
            Me.ExitFromDialog = ViewModel.ENUM_EXITFROMDIALOG.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs)
        Try
            If Me.i_VM_Workspace.VM_RenameConfigurations.SelectedItem IsNot Nothing Then
                Me.i_VM_Workspace.VM_RenameConfigurations.SelectedItem.VM_ConvertIDRules.SelectedIndex = -1
            End If
            ' Unlike OK, this lets the Closing handler close without setting DialogResult to True.
            Me.ExitFromDialog = ViewModel.ENUM_EXITFROMDIALOG.CANCEL

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try
    End Sub
End Class
