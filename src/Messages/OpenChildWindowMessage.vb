' A message with a text payload, handled by MessageListener by opening a modal Window_Main.
Namespace Messages
Public Class OpenChildWindowMessage

#Region "props"

    Public Sub New(ByVal _someText As String)

        SomeText = _someText

    End Sub

    Public Property SomeText() As String

#End Region


End Class
End Namespace
