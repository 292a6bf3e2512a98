' Modal dialog that binds to the workspace view model for picking an ID conversion rule, and
' closes only through its OK or Cancel button. Each button stores an exit mode in ExitFromDialog
' and calls Close, and the Closing handler reads that mode to veto the close or set DialogResult.
Imports System.ComponentModel
Imports System.Windows
Imports PCDMIS_RenameTool.ViewModel
Imports Xceed.Wpf.AvalonDock.Layout

''' <summary>
''' Interaktionslogik für Window_AssignIDRule.xaml
''' </summary>
Public Class Window_AssignIDRule
    ' ViewModels
    Private i_VM_Workspace As ViewModel_WorkSpace

    ' Eigenschaften
    Public Property ExitFromDialog As ENUM_EXITFROMDIALOG = ENUM_EXITFROMDIALOG.CLOSER

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    Public Sub New(ByRef _VM_Workspace As ViewModel_WorkSpace)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Try
            i_VM_Workspace = _VM_Workspace
            ' The caller's workspace view model becomes the binding source for the whole window,
            ' so the controls work on that same instance.
            DataContext = _VM_Workspace
            Me.Title = i_VM_Workspace.Localize.Title.Window_AuswählenVorhandenerKonvertierungsregel

            LayoutDocument_ConvertIDRule.Title = i_VM_Workspace.Localize.Title.IDKonvertierungsregel
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

    'BUTTONS
    Private Sub Window_AssignIDRule_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Try
            ' ExitFromDialog starts as CLOSER, so closing from the title bar is cancelled until a
            ' button has changed the mode.
            Select Case ExitFromDialog
                Case ENUM_EXITFROMDIALOG.CLOSER
                    e.Cancel = True

                ' Cancel lets the close proceed without setting DialogResult.
                Case ENUM_EXITFROMDIALOG.CANCEL

                Case ENUM_EXITFROMDIALOG.OK
                    Me.DialogResult = True
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler", MessageBoxButton.OK, MessageBoxImage.Warning)

        End Try
    End Sub

    Private Sub Button_Ok_Click(sender As Object, e As RoutedEventArgs) Handles Button_Ok.Click
        Try
            ' Set the mode before calling Close, because Close raises Closing, which reads it.
            ExitFromDialog = ENUM_EXITFROMDIALOG.OK

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Try
            ExitFromDialog = ENUM_EXITFROMDIALOG.CANCEL

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler", MessageBoxButton.OK, MessageBoxImage.Warning)
        End Try
    End Sub

End Class
