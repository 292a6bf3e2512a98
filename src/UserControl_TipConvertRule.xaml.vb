Imports System.Windows

Public Class UserControl_TipConvertRule

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Dim m_DataContext As Object = Me.DataContext
        Catch ex As Exception
            ' Any failure is only shown as a warning, so construction still completes.
            MessageBox.Show(ex.Message, "RenameTool", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try

    End Sub
End Class
