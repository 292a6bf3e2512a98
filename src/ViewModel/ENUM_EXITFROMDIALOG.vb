Namespace ViewModel

    ''' <summary>
    ''' How a dialog was left: by the title bar (CLOSER) or by one of its buttons.
    ''' </summary>
    Public Enum ENUM_EXITFROMDIALOG
        CLOSER
        OK
        CANCEL
        BUTTON_APPLY_CONVERTRULE_FILESYSTEM
        BUTTON_APPLY_CONVERTRULE_WORKSPACE
        BUTTON_RENAME_CONVERTRULE_WORKSPACE
    End Enum

End Namespace
