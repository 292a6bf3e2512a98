' Records that the workspace's convert rule should be renamed and closes the rule-selection
' window, showing any exception in a message box.
Imports System.Windows

Module Module_RenameIDConvertRuleFromWorkspace

    Sub RenameIDConvertRuleFromWorkspace(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace)

        Try

            ' Stored before Close, so the rename choice is already set on the view model when the
            ' window shuts.
            VM_Workspace.VM_EquallyNamedConvertIDs.ExitFromDialog = ViewModel.ENUM_EXITFROMDIALOG.BUTTON_RENAME_CONVERTRULE_WORKSPACE

            VM_Workspace.Window_SelectConvertRuleID.Close()

        Catch EX As Exception

            MessageBox.Show(EX.Message, LoadStringResource(17864), MessageBoxButton.OK, MessageBoxImage.Exclamation)

        End Try
    End Sub


End Module
