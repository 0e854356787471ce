' Starts the app by making sure the window holds a Frame, navigating that frame to MainPage with
' the launch arguments, and then activating the window. On suspension it takes a deferral and
' completes it at once.
Imports Windows.ApplicationModel.Activation
Imports Windows.ApplicationModel
Imports Windows.UI.Xaml.Controls
Imports Windows.UI.Xaml

NotInheritable Class App
    Inherits Application

    ''' <summary>
    ''' アプリケーションが起動されたときに呼び出されます。 
    ''' 検索結果を表示するときなど、特定のファイルを開くために
    ''' 他の起動を使用するときに呼び出されます。
    ''' </summary>
    ''' <param name="args">起動要求とプロセスの詳細を表示します。</param>
    Protected Overrides Sub OnLaunched(args As Windows.ApplicationModel.Activation.LaunchActivatedEventArgs)
        ' DirectCast gives Nothing when the window has no content yet, so the first launch goes
        ' into the branch that creates the frame. Content of any other type would throw
        ' InvalidCastException.
        Dim rootFrame As Frame = DirectCast(Window.Current.Content, Frame)

        ' ウィンドウにまだコンテンツが表示されていない場合は、
        ' ここでウィンドウにコンテンツを表示するために必要な
        ' 初期化を繰り返します。
        If rootFrame Is Nothing Then
            ' フレームを作成してコンテキストとして動作し、ナビゲーションを行います
            rootFrame = New Frame()

            ' The Terminated branch does nothing, so no earlier state is restored and a relaunch
            ' after termination starts again on MainPage.
            If args.PreviousExecutionState = ApplicationExecutionState.Terminated Then
            End If

            ' 作成したフレームをウィンドウのコンテンツとして登録し、
            ' ウィンドウをアクティブにする
            Window.Current.Content = rootFrame
        End If

        ' ナビゲーション スタックが復元されていない場合は、
        ' 最初のページに移動します。
        ' 必要な情報を適切な方法でパラメーターとして渡すことによって、
        ' 一部のページを構成します。

        If rootFrame.Content Is Nothing Then
            ' 親フレームにナビゲーションの復元を構成する場合は、
            ' OnNavigationFailed を処理してください
            If Not rootFrame.Navigate(GetType(MainPage), args.Arguments) Then
                ' Navigate returns False when the page cannot be created, and the exception then
                ' stops the launch before Activate is reached.
                Throw New Exception("Failed to create initial page")
            End If
        End If

        ' 現在のウィンドウがアクティブであることを確認します
        Window.Current.Activate()
    End Sub

    ''' <summary>
    ''' アプリケーションの実行が中断されたときに呼び出されます。
    ''' アプリケーションが終了されるのか、メモリ内容がそのままで再開されるのかは
    ''' アプリケーションでわかります。
    ''' </summary>
    ''' <param name="sender">中断要求の送信元。</param>
    ''' <param name="e">中断要求に関する詳細情報。</param>
    Private Sub OnSuspending(sender As Object, e As SuspendingEventArgs) Handles Me.Suspending

        ' The deferral is completed right away, so no asynchronous work is awaited before
        ' suspension goes ahead.
        Dim deferral As SuspendingDeferral = e.SuspendingOperation.GetDeferral()
        deferral.Complete()
    End Sub

End Class
