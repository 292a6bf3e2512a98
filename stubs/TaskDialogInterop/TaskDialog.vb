' Small stand-in for the TaskDialogInterop library, written for this program.
' The entry point: shows the dialog modally and returns the user's choice.
Option Strict On

Namespace TaskDialogInterop

    ''' <summary>Shows a task dialog described by a TaskDialogOptions.</summary>
    Public Class TaskDialog

        ''' <summary>Shows the dialog modally and waits until the user leaves it.</summary>
        Public Shared Function Show(options As TaskDialogOptions) As TaskDialogResult
            If options Is Nothing Then Throw New ArgumentNullException(NameOf(options))

            Dim window As New TaskDialogWindow(options)
            window.ShowDialog()

            If window.ClickedCommandButton.HasValue Then
                Return New TaskDialogResult(TaskDialogSimpleResult.Command, window.ClickedCommandButton)
            End If
            Return New TaskDialogResult(TaskDialogSimpleResult.Close, Nothing)
        End Function

    End Class

End Namespace
