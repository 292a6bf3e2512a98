' A small stand-in for Microsoft.WindowsAPICodePack (Dialogs), written for this program,
' covering only what the program calls: the result of ShowDialog.
Option Strict On

Namespace Microsoft.WindowsAPICodePack.Dialogs

    ''' <summary>
    ''' What the user did in a file dialog: chose a file (Ok) or closed it (Cancel).
    ''' </summary>
    Public Enum CommonFileDialogResult
        Ok
        Cancel
    End Enum

End Namespace
