Imports System.Windows
Imports System.Windows.Controls

Partial Public Class UserControl_IDConvertRulesReadOnlyWithoutTestIds
    ''' <summary>
    ''' Named controls stay Nothing until InitializeComponent loads the XAML and Connect assigns
    ''' them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Button_AddLetterPair_Click(sender As Object, e As RoutedEventArgs)

    End Sub
End Class
