' A small stand-in for Microsoft.WindowsAPICodePack (Dialogs), written for this program,
' covering only what the program calls: a dialog for choosing an existing file, shown by
' WPF's Microsoft.Win32.OpenFileDialog.
Option Strict On

Namespace Microsoft.WindowsAPICodePack.Dialogs

    ''' <summary>
    ''' A dialog for choosing one file to open.
    ''' </summary>
    Public Class CommonOpenFileDialog
        Inherits CommonFileDialog

        ''' <summary>
        ''' Creates the dialog with WPF's defaults (file and path must exist).
        ''' </summary>
        Public Sub New()
            MyBase.New(New Microsoft.Win32.OpenFileDialog())
        End Sub

        ''' <summary>
        ''' Whether to show the places list. The WPF dialog has no such setting: the value is
        ''' only stored.
        ''' </summary>
        Public Property ShowPlacesList As Boolean

    End Class

End Namespace
