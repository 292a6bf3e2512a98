' Small stand-in for the TaskDialogInterop library, written for this program.
' The user's choice, as TaskDialog.Show returns it.
Option Strict On

Namespace TaskDialogInterop

    ''' <summary>How the dialog was left and which command button was clicked.</summary>
    Public Class TaskDialogResult

        Private ReadOnly _result As TaskDialogSimpleResult
        Private ReadOnly _commandButtonResult As Integer?

        Friend Sub New(result As TaskDialogSimpleResult, commandButtonResult As Integer?)
            _result = result
            _commandButtonResult = commandButtonResult
        End Sub

        ''' <summary>Command when a command button was clicked, Close when the dialog was closed.</summary>
        Public ReadOnly Property Result As TaskDialogSimpleResult
            Get
                Return _result
            End Get
        End Property

        ''' <summary>The zero-based index of the clicked command button; Nothing when none was clicked.</summary>
        Public ReadOnly Property CommandButtonResult As Integer?
            Get
                Return _commandButtonResult
            End Get
        End Property

    End Class

End Namespace
