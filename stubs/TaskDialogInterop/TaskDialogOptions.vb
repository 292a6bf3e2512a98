' Small stand-in for the TaskDialogInterop library, written for this program.
' The settings of one dialog, as the program fills them in.
Option Strict On

Imports System.Windows

Namespace TaskDialogInterop

    ''' <summary>What TaskDialog.Show shows: texts, icon, buttons and callback.</summary>
    Public Class TaskDialogOptions

        ''' <summary>The owning window; the dialog is centred on it.</summary>
        Public Owner As Window
        ''' <summary>The window title.</summary>
        Public Title As String
        ''' <summary>The bold headline.</summary>
        Public MainInstruction As String
        ''' <summary>The body text; may hold &lt;a href="..."&gt;...&lt;/a&gt; links.</summary>
        Public Content As String
        ''' <summary>The text behind the details expander; may hold links.</summary>
        Public ExpandedInfo As String
        ''' <summary>True to open the details expander at the start.</summary>
        Public ExpandedByDefault As Boolean
        ''' <summary>The expander's caption while the details are hidden.</summary>
        Public ShowDetails As String
        ''' <summary>The expander's caption while the details are shown.</summary>
        Public HideDetails As String
        ''' <summary>One button per entry; a line break splits the button text from a note below it.</summary>
        Public CommandButtons As String()
        ''' <summary>The common buttons to add after the command buttons.</summary>
        Public CommonButtons As TaskDialogCommonButtons
        ''' <summary>The standard icon.</summary>
        Public MainIcon As VistaTaskDialogIcon
        ''' <summary>An own icon, shown instead of MainIcon when set.</summary>
        Public CustomMainIcon As System.Drawing.Icon
        ''' <summary>True to let the title bar's close box, Alt+F4 and Esc close the dialog.</summary>
        Public AllowDialogCancellation As Boolean
        ''' <summary>Called when the user clicks a link in the texts.</summary>
        Public Callback As TaskDialogCallback
        ''' <summary>Handed to the callback unchanged.</summary>
        Public CallbackData As Object

    End Class

End Namespace
