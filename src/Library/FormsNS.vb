Namespace Global.FormsNS

    ''' <summary>
    ''' Captions of the error messages of the workspace.
    ''' </summary>
    Public Class Forms_ErrorDescription
        Public Shared ReadOnly Error_InitializeWorkspace As String = "Error while initializing the workspace"
        Public Shared ReadOnly Error_UpdateVM_RenameConfigurations As String = "Error while updating the rename configurations"
    End Class

End Namespace
