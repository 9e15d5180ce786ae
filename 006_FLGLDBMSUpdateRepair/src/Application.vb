''' <summary>
''' Joined with Application.xaml, whose StartupUri opens MainWindow.xaml at startup.
''' </summary>
Class Application

    ' Application-level events, such as Startup, Exit, and DispatcherUnhandledException
    ' can be handled in this file.

End Class
