' A plain stand-in for the Windows Runtime, the host of this Windows 8 Store app, which does not
' exist on Linux. It holds only the members the app calls and renders nothing: setting
' Image.Source prints the full path of the shown file, and MessageDialog prints its content.

Namespace Windows.ApplicationModel.Activation
    Public Enum ApplicationExecutionState
        NotRunning = 0
        Terminated = 3
    End Enum

    Public Class LaunchActivatedEventArgs
        ''' <summary>
        ''' Both values are fixed here, unlike the Windows Runtime, where the host fills in the
        ''' previous state and the launch arguments.
        ''' </summary>
        Public ReadOnly Property PreviousExecutionState As ApplicationExecutionState = ApplicationExecutionState.NotRunning
        Public ReadOnly Property Arguments As String = String.Empty
    End Class
End Namespace

Namespace Windows.ApplicationModel
    Public Class SuspendingEventArgs
        Public ReadOnly Property SuspendingOperation As New SuspendingOperation()
    End Class

    Public Class SuspendingOperation
        Friend ReadOnly Deferrals As New List(Of Task)

        Public Function GetDeferral() As SuspendingDeferral
            Dim deferral As New SuspendingDeferral()
            Deferrals.Add(deferral.Completion.Task)
            Return deferral
        End Function
    End Class

    Public Class SuspendingDeferral
        Friend ReadOnly Completion As New TaskCompletionSource()

        Public Sub Complete()
            Completion.TrySetResult()
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml
    Public Class Application
        Public Event Suspending As EventHandler(Of ApplicationModel.SuspendingEventArgs)

        Protected Overridable Sub OnLaunched(args As ApplicationModel.Activation.LaunchActivatedEventArgs)
        End Sub

        ''' <summary>Plays the host: launches the app, waits for a line on standard input (or its
        ''' end), then suspends it and returns once every deferral taken is completed.</summary>
        Public Shared Sub Start(callback As Func(Of Object, Application))
            Dim app As Application = callback(Nothing)
            app.OnLaunched(New ApplicationModel.Activation.LaunchActivatedEventArgs())
            Console.ReadLine()
            Dim e As New ApplicationModel.SuspendingEventArgs()
            app.RaiseSuspending(e)
            Task.WaitAll(e.SuspendingOperation.Deferrals.ToArray())
        End Sub

        Private Sub RaiseSuspending(e As ApplicationModel.SuspendingEventArgs)
            RaiseEvent Suspending(Me, e)
        End Sub
    End Class

    Public Class Window
        Public Shared ReadOnly Property Current As New Window()
        Public Property Content As Object

        ''' <summary>
        ''' Does nothing in this stub, unlike the Windows Runtime, where Activate shows the window
        ''' and gives it focus.
        ''' </summary>
        Public Sub Activate()
        End Sub
    End Class

    Public Class DispatcherTimer
        Private timer As Threading.Timer
        Public Property Interval As TimeSpan
        Public Event Tick As EventHandler(Of Object)

        Public Sub Start()
            ' Tick runs on a thread-pool thread of Threading.Timer here, unlike the Windows
            ' Runtime DispatcherTimer, which raises Tick on the UI thread.
            timer = New Threading.Timer(Sub(state) RaiseEvent Tick(Me, Nothing), Nothing, Interval, Interval)
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Xaml.Navigation
    Public Class NavigationEventArgs
    End Class
End Namespace

Namespace Windows.UI.Xaml.Controls
    Public Class Frame
        Public Property Content As Object

        ''' <summary>
        ''' The parameter is ignored and the NavigationEventArgs is empty, unlike the Windows
        ''' Runtime, which hands the parameter on to the page.
        ''' </summary>
        Public Function Navigate(sourcePageType As Type, parameter As Object) As Boolean
            Dim page As Page = Activator.CreateInstance(sourcePageType)
            Content = page
            page.NavigatedTo(New Navigation.NavigationEventArgs())
            Return True
        End Function
    End Class

    Public Class Page
        Protected Overridable Sub OnNavigatedTo(e As Navigation.NavigationEventArgs)
        End Sub

        Friend Sub NavigatedTo(e As Navigation.NavigationEventArgs)
            OnNavigatedTo(e)
        End Sub
    End Class

    Public Class Image
        Public WriteOnly Property Source As Media.Imaging.BitmapImage
            Set(value As Media.Imaging.BitmapImage)
                Console.WriteLine(value.FilePath)
            End Set
        End Property
    End Class
End Namespace

Namespace Windows.UI.Xaml.Media.Imaging
    Public Class BitmapImage
        Friend FilePath As String

        Public Sub SetSource(streamSource As Storage.Streams.IRandomAccessStreamWithContentType)
            Dim file As FileStream = streamSource
            FilePath = file.Name
        End Sub
    End Class
End Namespace

Namespace Windows.UI.Popups
    Public Class MessageDialog
        Private ReadOnly content As String

        Public Sub New(content As String)
            Me.content = content
        End Sub

        ''' <summary>
        ''' The task here completes at once, unlike the Windows Runtime, where ShowAsync completes
        ''' only when the user closes the dialog.
        ''' </summary>
        Public Function ShowAsync() As Task
            Console.WriteLine(content)
            Return Task.CompletedTask
        End Function
    End Class
End Namespace

Namespace Windows.Storage
    Public Enum CreationCollisionOption
        OpenIfExists = 3
    End Enum

    Public Class KnownFolders
        Public Shared ReadOnly Property PicturesLibrary As StorageFolder
            Get
                Return New StorageFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyPictures,
                                                                   Environment.SpecialFolderOption.DoNotVerify))
            End Get
        End Property
    End Class

    Public Class StorageFolder
        Private ReadOnly folderPath As String

        Friend Sub New(folderPath As String)
            Me.folderPath = folderPath
        End Sub

        ''' <summary>
        ''' The options argument is ignored: an existing folder is opened whatever option is passed,
        ''' which in the Windows Runtime is true only of OpenIfExists.
        ''' </summary>
        Public Function CreateFolderAsync(desiredName As String, options As CreationCollisionOption) As Task(Of StorageFolder)
            Dim created = Directory.CreateDirectory(Path.Combine(folderPath, desiredName))
            Return Task.FromResult(New StorageFolder(created.FullName))
        End Function

        Public Function GetFilesAsync() As Task(Of IReadOnlyList(Of StorageFile))
            Dim files = Directory.GetFiles(folderPath).OrderBy(Function(f) Path.GetFileName(f), StringComparer.Ordinal)
            Return Task.FromResult(Of IReadOnlyList(Of StorageFile))(files.Select(Function(f) New StorageFile(f)).ToList())
        End Function
    End Class

    Public Interface IStorageFile
        Function OpenReadAsync() As Task(Of Streams.IRandomAccessStreamWithContentType)
    End Interface

    Public Class StorageFile
        Implements IStorageFile
        Private ReadOnly filePath As String

        Friend Sub New(filePath As String)
            Me.filePath = filePath
        End Sub

        Public Function OpenReadAsync() As Task(Of Streams.IRandomAccessStreamWithContentType) Implements IStorageFile.OpenReadAsync
            Return Task.FromResult(Of Streams.IRandomAccessStreamWithContentType)(New Streams.FileRandomAccessStream(filePath))
        End Function
    End Class
End Namespace

Namespace Windows.Storage.Streams
    Public Interface IRandomAccessStreamWithContentType
        Inherits IDisposable
    End Interface

    Friend Class FileRandomAccessStream
        Inherits FileStream
        Implements IRandomAccessStreamWithContentType

        Friend Sub New(filePath As String)
            MyBase.New(filePath, FileMode.Open, FileAccess.Read)
        End Sub
    End Class
End Namespace
