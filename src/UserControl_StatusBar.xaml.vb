''' <summary>
''' Layout is defined only in the XAML; the constructor just loads it.
''' </summary>
Public Class UserControl_StatusBar
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

End Class
