' The entry point that Windows' XAML compiler generates for App: the host starts the app.
Partial Class App
    Shared Sub Main()
        Global.Windows.UI.Xaml.Application.Start(Function(p) New App())
    End Sub
End Class
