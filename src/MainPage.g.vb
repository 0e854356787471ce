' The part that Windows' XAML compiler generates from MainPage.xaml: the named Image1. The
' Windows Runtime stand-in renders no layout, so the rest of the XAML is not mirrored.
Partial Class MainPage
    Private Image1 As Global.Windows.UI.Xaml.Controls.Image

    Private Sub InitializeComponent()
        Image1 = New Global.Windows.UI.Xaml.Controls.Image()
    End Sub
End Class
