''' <summary>
''' Declares UserControl_MainWindowMenu with an empty body and no members.
''' </summary>
Public Class UserControl_MainWindowMenu

End Class
