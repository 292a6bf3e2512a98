' Small stand-in for the TaskDialogInterop library, written for this program.
' The enumerations, with only the values the program's code uses.
Option Strict On

Namespace TaskDialogInterop

    ''' <summary>The standard icon shown beside the main instruction.</summary>
    ''' <remarks>The values start at 1, so an options object whose icon was never set shows none.</remarks>
    Public Enum VistaTaskDialogIcon
        Warning = 1
        Information = 2
    End Enum

    ''' <summary>The common buttons (OK, Cancel, ...) to show; the program asks for none.</summary>
    Public Enum TaskDialogCommonButtons
        None = 0
    End Enum

    ''' <summary>How the dialog was left.</summary>
    Public Enum TaskDialogSimpleResult
        ''' <summary>Closed by the title bar, Alt+F4 or Esc (only when cancellation is allowed).</summary>
        Close = 1
        ''' <summary>One of the command buttons was clicked; its index is in CommandButtonResult.</summary>
        Command = 2
    End Enum

    ''' <summary>What happened when the callback is called.</summary>
    Public Enum VistaTaskDialogNotification
        HyperlinkClicked = 1
        VerificationClicked = 2
    End Enum

End Namespace
