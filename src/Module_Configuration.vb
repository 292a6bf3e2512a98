' Stores the given workspace view model and its rename configurations in module-level fields,
' showing any failure in a message box.
Option Explicit On
Imports PCDMIS_RenameTool.ViewModel
Imports PCDMIS_RenameTool.ViewModel.ViewModel_WorkSpace
Imports PCDMIS_RenameTool.ViewModel.ViewModel_RenameConfigurations
Imports PCDMIS_RenameTool.ViewModel.ViewModel_RenameConfiguration
Imports PCDLRN
Imports System.Windows.Controls
Imports Microsoft.Win32
Imports System.Windows


Module Module_Configuration

    ''' <summary>
    ''' Held as Object, so the workspace is cast back before its configurations are read.
    ''' </summary>
    Dim i_VM_WorkSpace As Object
    Dim i_VM_RenameConfigurations As Object

    Dim sMarkedConfigs As List(Of String)

    Sub Edit_Configuration(ByRef _VM_WorkSpace As ViewModel_WorkSpace)

        Try

            i_VM_WorkSpace = _VM_WorkSpace
            i_VM_RenameConfigurations = DirectCast(i_VM_WorkSpace, ViewModel_WorkSpace).VM_RenameConfigurations

        Catch ex As Exception
            ' If reading the configurations fails, the workspace field is already set while the
            ' configurations field keeps its previous value.
            System.Windows.MessageBox.Show(ex.Message, RM.GetString(630), MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End Try

    End Sub

End Module
