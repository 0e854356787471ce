' Shows a slideshow of every file in an "ageRecords" folder under the Pictures library, creating
' the folder if it does not exist. OnNavigatedTo loads the file list into myPictureFiles and, when
' there is at least one file, starts a two-second timer. Each tick decodes the file at Index into
' Image1 and moves Index forward, wrapping back to the start. When the folder is empty a message
' is shown and no timer runs.
Imports Windows.Storage
Imports Windows.Storage.Streams
Imports Windows.UI.Popups
Imports Windows.UI.Xaml
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml.Media.Imaging
Imports Windows.UI.Xaml.Navigation
Public NotInheritable Class MainPage
    Inherits Page

    Dim myTimer As New DispatcherTimer
    Dim Index As Integer = 0
    ''' <summary>
    ''' Assigned in OnNavigatedTo before the timer starts, so a tick never sees Nothing.
    ''' </summary>
    Dim myPictureFiles As IReadOnlyList(Of IStorageFile)
    Sub New()
        InitializeComponent()
    End Sub
    Protected Overrides Async Sub OnNavigatedTo(ByVal e As NavigationEventArgs)

        Dim myPictureFolder, myNewFolder As StorageFolder
        'ピクチャーライブラリの保存場所を取得します
        myPictureFolder = KnownFolders.PicturesLibrary

        'ピクチャーライブラリの中に新しく、「ageRecords」フォルダーを作ります
        myNewFolder = Await myPictureFolder.CreateFolderAsync("ageRecords",
                                                              CreationCollisionOption.OpenIfExists)

        '作成したフォルダ内にある、すべてのファイルを取得します
        myPictureFiles = Await myNewFolder.GetFilesAsync()

        'コンテンツがない場合は表示するファイルがないという
        'メッセージを出します
        If myPictureFiles.Count > 0 Then
            AddHandler myTimer.Tick, AddressOf myTimer_Tick
            myTimer.Interval = TimeSpan.FromSeconds(2)
            myTimer.Start()
        Else
            Dim myMessage As New MessageDialog("表示するファイルがありません")
            Await myMessage.ShowAsync()
        End If


    End Sub

    Private Async Sub myTimer_Tick(sender As Object, e As Object)
        Dim BitmapImage1 As New BitmapImage
        Dim stream1 As IRandomAccessStreamWithContentType
        ' The file at the current Index is opened and decoded, and the stream is closed once
        ' SetSource has read it.
        stream1 = Await myPictureFiles(Index).OpenReadAsync()
        BitmapImage1.SetSource(stream1)
        stream1.Dispose()
        Image1.Source = BitmapImage1
        Index = Index + 1
        ' With three files, Index goes 0, 1, 2 and then back to 0, so the slideshow loops without
        ' end.
        If Index >= myPictureFiles.Count Then Index = 0
    End Sub

End Class
