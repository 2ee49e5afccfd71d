''' <summary>
''' The first window opens from StartupUri in Application.xaml, not here.
''' </summary>
Class Application

    ' Application-level events, such as Startup, Exit, and DispatcherUnhandledException
    ' can be handled in this file.

End Class
