' Command handlers that let the workspace view model manage its rename configurations: show the
' file system in Explorer, apply a convert-ID rule, assign configurations from a library, and add,
' remove, copy or edit them. Adding or removing a configuration updates two lists together:
' VM_RenameConfigurations holds the view models and RenameConfigs holds the underlying
' configuration objects. Most handlers catch any exception and show its message in a warning box
' instead of letting it propagate.
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Windows
Imports GalaSoft.MvvmLight.Command
Imports PCDMIS_RenameTool.BussinessData.Class_Konfigurations
Imports PCDMIS_RenameTool.Localized

Namespace ViewModel
    Partial Public Class ViewModel_WorkSpace
        Inherits ViewModel_Base

#Region "Commands"

        Private Sub ShowFilesystemInExplorer()
            Try
                Module_DateisystemImExlorerAnzeigen.DateisystemImExlorerAnzeigen(Me)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        ''' <summary>
        ''' Makes the same call with the same argument as ShowFilesystemInExplorer, so any
        ''' import-specific behaviour must come from state the module reads from Me.
        ''' </summary>
        Private Sub ShowFilesystemInExplorerForImport()
            Try
                Module_DateisystemImExlorerAnzeigen.DateisystemImExlorerAnzeigen(Me)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub ShowFilesystemInExplorerForExport()
            Try
                Module_DateisystemImExlorerAnzeigen.DateisystemImExlorerAnzeigen(Me)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        ''' <summary>
        ''' Has no Try block, so an exception from the merge reaches whoever invoked the command.
        ''' </summary>
        Private Sub UseConvertIDRuleInFilesystemAndWorkspace()
            Module_MergeWorkspaceWithFileystem.UseThisConvertIDRuleInFilesystemAndWorkspace(Me)
        End Sub

        Private Sub ConfirmEditConfiguration()
            Trace.WriteLine("")
            ' ExitFromDialog is set before Close so that the result can still be read from the
            ' window after it has closed.
            Me.Window_EditConfiguration.ExitFromDialog = ENUM_EXITFROMDIALOG.OK
            Me.Window_EditConfiguration.Close()
        End Sub

        Private Sub CancelEditConfiguration()
            Trace.WriteLine("")
            Me.Window_EditConfiguration.ExitFromDialog = ENUM_EXITFROMDIALOG.CANCEL
            Me.Window_EditConfiguration.Close()
        End Sub

        Private Sub AssignConfigurationsFromLibrary()
            Try
                ' Candidates are computed against the current list. When none remain, an
                ' information box is shown instead of the dialog.
                VM_AvailableRenameConfigurations = VM_FileSystem.Get_AvailableRenameConfigurationsForAssignment(VM_RenameConfigurations)
                If VM_AvailableRenameConfigurations.Count > 0 Then
                    Dim assignWindow As New Window_AssignConfiguration(Me)
                    If assignWindow.ShowDialog() = True Then
                        Workspace.Get_DefaultXMLConfigFile()
                        ' Only the entries marked in the dialog are appended to the workspace
                        ' list and to RenameConfigs.
                        For Each configuration As ViewModel_RenameConfiguration In VM_AvailableRenameConfigurations
                            If configuration.IsMarkedToAddIt Then
                                VM_RenameConfigurations.Add(configuration)
                                RenameConfigs.Add(configuration.RenameConfiguration)
                            End If
                        Next
                    End If
                Else
                    MessageBox.Show(Me.Localize.Message.LoadConvertRuleFromFilesystem_Messagebox_Text, Me.Localize.Message.LoadConvertRuleFromFilesystem_Messagebox_Title, MessageBoxButton.OK, MessageBoxImage.Asterisk)
                End If
                Trace.WriteLine("")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub AddConfiguration()
            Try
                Dim konfiguration As New PCDMIS_RenameTool.BussinessData.Class_Konfiguration()
                Dim newConfiguration As New ViewModel_RenameConfiguration(konfiguration, Me, Nothing)
                ' The deep copy is taken before the new entry is added, so restoring it on cancel
                ' brings back the list exactly as it was.
                Dim backup As New ViewModel_RenameConfigurations(Me)
                backup = VM_RenameConfigurations.DeepCopy()
                ' The index is saved because swapping in the backup collection loses the current
                ' selection.
                Dim selectedIndex As Integer = VM_RenameConfigurations.SelectedIndex
                newConfiguration.Name = VM_FileSystem.Get_NextAvailableStandardNameForConfiguration(Me.Localize.Header.NeueKonvertierungsKonfiguration)
                newConfiguration.IsMarkedToUseIt = True
                VM_RenameConfigurations.Add(newConfiguration)
                ' The new entry is the last element. With three existing entries it sits at index
                ' 3, so Count - 1 selects it.
                VM_RenameConfigurations.SelectedItem = VM_RenameConfigurations(VM_RenameConfigurations.Count - 1)
                Dim editWindow As New Window_EditConfiguration(Me)
                editWindow.ShowDialog()
                ' DialogResult is nullable. A window closed without a result (Nothing) is treated
                ' the same as a cancel.
                If editWindow.DialogResult.HasValue AndAlso editWindow.DialogResult.Value Then
                    ' The konfiguration object passed into the new view model is also the one
                    ' added here, so both lists share the edited object.
                    RenameConfigs.Add(konfiguration)
                Else
                    ' On cancel, the new entry and any edits made in the dialog are discarded by
                    ' replacing the whole collection.
                    VM_RenameConfigurations = backup
                    VM_RenameConfigurations.SelectedIndex = selectedIndex
                End If
                Trace.WriteLine("")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub RemoveConfiguration()
            Try
                ' When nothing is selected this is Nothing, and the lines below end in an
                ' exception that the catch reports.
                Dim selectedConfiguration As ViewModel_RenameConfiguration = VM_RenameConfigurations.SelectedItem
                VM_RenameConfigurations.Remove(selectedConfiguration)
                ' The configuration is removed from both lists, mirroring the two Add calls used
                ' when configurations are added.
                RenameConfigs.Remove(selectedConfiguration.RenameConfiguration)
                Trace.WriteLine("")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Sub

        Private Sub CopyConfiguration()
            ' Delegates to a routine with no Try block here, so any error handling must happen
            ' inside that routine.
            Command_CopyConfiguration_Sub()
        End Sub

        Private Sub EditConfiguration()
            Command_EditConfiguration_Sub()
        End Sub

#End Region

    End Class
End Namespace
