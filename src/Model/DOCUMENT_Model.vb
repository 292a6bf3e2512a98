Namespace Model

    ''' <summary>
    ''' A document of the main window, shown by its ContentID.
    ''' </summary>
    Public Class DOCUMENT_Model
        Public Property ContentID As String
    End Class

End Namespace
