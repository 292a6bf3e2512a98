' Code-behind for a WPF dialog that works on a workspace view model. The constructor binds the
' view model as the DataContext, copies the icon of the window referenced by m_Window_Main, and
' sets localized titles. OK and Cancel set DialogResult to True or False and close the window, so
' a caller using ShowDialog can tell which button ended it. Each handler catches its exceptions
' and shows them as a warning message box with its own fixed error code.
#Region " Referenzen "

Imports System.Windows

'Für Codeverknüpfungen anzugebende Verweise – Hinzufügen von URLs zu verwandten 
'Dokumentationsthemen

#End Region

Public Class Window_AssignConfiguration

    '------------------------------------------------------------------------------
    ' Module: Window_AssignConfiguration.xaml.vb
    '------------------------------------------------------------------------------
    ' Erstellungsdatum: 07.12.2022
    '------------------------------------------------------------------------------

#Region " Klassenspezifische Deklarationen "

    ''' <summary>
    ''' Holds the same view model object that becomes the DataContext; the constructor reads the
    ''' window title text from it.
    ''' </summary>
    Private i_VM_Workspace As ViewModel.ViewModel_WorkSpace

#End Region

#Region " Events "

    '------------------------------------------------------------------------------
    ' Sub: New
    '------------------------------------------------------------------------------
    ' Erstellt: 07.12.2022
    '------------------------------------------------------------------------------
    Public Sub New(ByRef VM_Workspace As ViewModel.ViewModel_WorkSpace)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try

            Me.i_VM_Workspace = VM_Workspace
            ' XAML bindings in this window resolve against the workspace view model passed in by
            ' the caller.
            Me.DataContext = VM_Workspace

            Me.Icon = m_Window_Main.Icon

            ' The layout document's caption comes from the view model's localized text, so it
            ' follows the current UI language.
            Me.LayoutDocument_ConvertRulesInNamespace.Title = VM_Workspace.Localize.Text.TextBox_VorhandeneKonvertierungsregelnImDateisystem

            'Window Title
            Me.Title = Me.i_VM_Workspace.Localize.Title.ZuweisenVorhandenerKonvertierungsregeln

        Catch ex As Exception

            ' The exception is shown and not rethrown, so the constructor still finishes and the
            ' dialog can open with only the steps done before the failure.
            MessageBox.Show(ex.Message, "Error 20221207110630", MessageBoxButton.OK, MessageBoxImage.Warning)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Event: Button_Ok_Click
    '------------------------------------------------------------------------------
    '
    ' Beschreibung:
    ' Verarbeitet die Logik, einen Funktionsprozess anzustoßen und Aktionen 
    ' entsprechend der Verteilung auszuführen.
    '
    '------------------------------------------------------------------------------
    ' Erstellt: 07.12.2022
    '------------------------------------------------------------------------------
    Private Sub Button_Ok_Click(sender As Object, e As RoutedEventArgs) Handles Button_Ok.Click
        Try
            ' On a window opened with ShowDialog, setting DialogResult makes ShowDialog return
            ' True; on a window not shown as a dialog, WPF throws InvalidOperationException, which
            ' is caught below.
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error 20221219105122", MessageBoxButton.OK, MessageBoxImage.Warning)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Event: Button_Cancel_Click
    '------------------------------------------------------------------------------
    '
    ' Beschreibung:
    ' Verarbeitet die Logik, einen Funktionsprozess anzustoßen und Aktionen 
    ' entsprechend der Verteilung auszuführen.
    '
    '------------------------------------------------------------------------------
    ' Erstellt: 07.12.2022
    '------------------------------------------------------------------------------
    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Try
            ' Same as OK but with False, so a caller using ShowDialog sees the dialog as
            ' cancelled.
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception

            MessageBox.Show(ex.Message, "Error 20221219105141", MessageBoxButton.OK, MessageBoxImage.Warning)

        End Try

    End Sub

#End Region

End Class
