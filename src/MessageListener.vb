' Subscribes to two MVVM Light messages on the default messenger. OpenChildWindowMessage opens a
' new Window_Main as a modal dialog. CloseApplicationMessage closes the application's main window.
' Registration happens in the constructor with this instance as recipient, so an instance must
' exist before either message is sent.
Imports GalaSoft.MvvmLight.Messaging
Imports PCDMIS_RenameTool.Messages
Imports System.Windows
Imports PCDMIS_RenameTool.ViewModel

Public Class MessageListener
    Public Sub New()

        InitMessenger()

    End Sub

    Private Sub InitMessenger()

        Messenger.Default.Register(Of OpenChildWindowMessage)(Me, Sub(msg)
                                                                     Dim win As New Window_Main
                                                                     ' The view model cast is Nothing if the window's
                                                                     ' DataContext is another type.
                                                                     Dim vmWorkspace As ViewModel_WorkSpace = TryCast(win.DataContext, ViewModel_WorkSpace)
                                                                     ' ShowDialog blocks the handler until the dialog
                                                                     ' closes.
                                                                     win.ShowDialog()
                                                                 End Sub)

        Messenger.Default.Register(Of CloseApplicationMessage)(Me, Sub(msg)

                                                                       ' If the main window is not a Window_Main, TryCast
                                                                       ' yields Nothing and no window is closed.
                                                                       Dim window = TryCast(Application.Current.MainWindow, Window_Main)
                                                                       If window IsNot Nothing Then
                                                                           window.Close()
                                                                       End If

                                                                   End Sub)

    End Sub

    ''' <summary>
    ''' The getter returns True unconditionally.
    ''' </summary>
    Public ReadOnly Property BindableProperty As Boolean
        Get
            Return True
        End Get
    End Property
End Class
