' Small stand-in for the TaskDialogInterop library, written for this program.
' The callback delegate, the dialog handle it receives and its notification arguments.
Option Strict On

Namespace TaskDialogInterop

    ''' <summary>The open dialog, as handed to the callback.</summary>
    Public Interface IActiveTaskDialog
    End Interface

    ''' <summary>Tells the callback what the user did in the open dialog.</summary>
    Public Class VistaTaskDialogNotificationArgs

        Private ReadOnly _notification As VistaTaskDialogNotification
        Private ReadOnly _hyperlink As String

        Friend Sub New(notification As VistaTaskDialogNotification, hyperlink As String)
            _notification = notification
            _hyperlink = hyperlink
        End Sub

        ''' <summary>The kind of event.</summary>
        Public ReadOnly Property Notification As VistaTaskDialogNotification
            Get
                Return _notification
            End Get
        End Property

        ''' <summary>The href of the clicked link (for HyperlinkClicked).</summary>
        Public ReadOnly Property Hyperlink As String
            Get
                Return _hyperlink
            End Get
        End Property

    End Class

    ''' <summary>Called by the open dialog with the event and the options' CallbackData.</summary>
    Public Delegate Function TaskDialogCallback(dialog As IActiveTaskDialog,
                                                args As VistaTaskDialogNotificationArgs,
                                                callbackData As Object) As Boolean

End Namespace
