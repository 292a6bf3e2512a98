Imports System.Windows
Imports System.Windows.Controls

Partial Public Class UserControl_IDConvertRulesVerticalList
    ''' <summary>
    ''' UC stays Nothing until InitializeComponent loads the XAML and Connect assigns it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
