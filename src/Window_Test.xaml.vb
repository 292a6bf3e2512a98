Public Class Window_Test
    ''' <summary>
    ''' The Border field stays Nothing until InitializeComponent loads the XAML.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub
End Class
