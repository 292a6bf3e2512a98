''' <summary>
''' The first window is set by StartupUri in App.xaml, not here.
''' </summary>
Class Application
    ' Application-level events, such as Startup, Exit, and DispatcherUnhandledException
    ' can be handled in this file.
End Class
