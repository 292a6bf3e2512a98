' A message with a text payload, handled by MessageListener by closing the main window.
Namespace Messages
Public Class CloseApplicationMessage

#Region "props"

    Public Sub New(ByVal _someText As String)

        SomeText = _someText

    End Sub

    Public Property SomeText() As String

#End Region


End Class
End Namespace
