Public Class UserControl_WorkspaceSettings
    ''' <summary>
    ''' InitializeComponent loads the XAML; named elements are unavailable until it returns.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
