Namespace ViewModel

    ''' <summary>
    ''' The values a docking pane shows and binds for the view model it holds.
    ''' </summary>
    Public Interface Interface_AvalonPane
        Property ContentId As String
        Property IconSource As System.Windows.Media.ImageSource
        Property IsSelected As Boolean
        Property IsActive As Boolean
        Property CanClose As Boolean
        Property IsVisible As Boolean
        Property Title As String
    End Interface

End Namespace
