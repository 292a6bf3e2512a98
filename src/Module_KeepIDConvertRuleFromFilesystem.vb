' Ends the convert-rule selection dialog by recording the filesystem rule as the exit choice, then
' closing its window.
Imports System.Windows

Module Module_KeepIDConvertRuleFromFilesystem

    Public Sub KeepIDConvertRuleFromFilesystem(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace)

        Try

            ' --------------------------------------------------
            ' -------- Close Window ----------------------------
            ' --------------------------------------------------
            VM_Workspace.VM_EquallyNamedConvertIDs.ExitFromDialog = ViewModel.ENUM_EXITFROMDIALOG.BUTTON_APPLY_CONVERTRULE_FILESYSTEM
            VM_Workspace.Window_SelectConvertRuleID.Close()


        Catch ex As Exception
            ' Any exception is shown as a warning box and swallowed, so the caller continues
            ' normally.
            MessageBox.Show(ex.Message, btFy13pd5uf4WC4h18.kgbOBx7BanbFa22Hp9.ol99ukmDA(20904), MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub


End Module
