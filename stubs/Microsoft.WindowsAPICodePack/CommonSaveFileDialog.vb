' A small stand-in for Microsoft.WindowsAPICodePack (Dialogs), written for this program,
' covering only what the program calls: a dialog for choosing where to save a file, shown by
' WPF's Microsoft.Win32.SaveFileDialog.
Option Strict On

Namespace Microsoft.WindowsAPICodePack.Dialogs

    ''' <summary>
    ''' A dialog for choosing the name and place of a file to save.
    ''' </summary>
    Public Class CommonSaveFileDialog
        Inherits CommonFileDialog

        ''' <summary>
        ''' Creates the dialog with WPF's defaults (asks before overwriting a file).
        ''' </summary>
        Public Sub New()
            MyBase.New(New Microsoft.Win32.SaveFileDialog())
        End Sub

        ''' <summary>
        ''' Whether the dialog asks before a chosen existing file is overwritten.
        ''' </summary>
        Public Property OverwritePrompt As Boolean
            Get
                Return DirectCast(Dialog, Microsoft.Win32.SaveFileDialog).OverwritePrompt
            End Get
            Set(value As Boolean)
                DirectCast(Dialog, Microsoft.Win32.SaveFileDialog).OverwritePrompt = value
            End Set
        End Property

        ''' <summary>
        ''' Whether the dialog opens with its folder browser expanded. The WPF dialog has no
        ''' such setting: the value is only stored.
        ''' </summary>
        Public Property IsExpandedMode As Boolean

        ''' <summary>
        ''' The file name (or full path) the dialog starts with.
        ''' </summary>
        Public Property DefaultFileName As String

        ''' <summary>
        ''' Shows the dialog, starting with DefaultFileName, and tells whether the user chose a
        ''' file.
        ''' </summary>
        Public Overrides Function ShowDialog() As CommonFileDialogResult
            Dialog.FileName = If(DefaultFileName, "")
            Return MyBase.ShowDialog()
        End Function

    End Class

End Namespace
