' Stand-ins for NAppUpdate.Framework's update source, update task and asynchronous result, for BS Notifier's calls.
Namespace Sources
    ' Reads the update feed from a URL (through the default proxy, so http_proxy is honoured).
    Public Class SimpleWebSource
        Private ReadOnly feedUrl As String

        Public Sub New(ByVal url As String)
            feedUrl = url
        End Sub

        Public Function GetUpdatesFeed() As String
            Using client As New Net.WebClient()
                Return client.DownloadString(feedUrl)
            End Using
        End Function
    End Class
End Namespace

Namespace Tasks
    Public Interface IUpdateTask
        ReadOnly Property Description As String
    End Interface

    ' One file of the feed: where it goes, where its new content is, and where it was downloaded.
    Public Class FileUpdateTask
        Implements IUpdateTask

        Public Property Description As String Implements IUpdateTask.Description
        Public Property LocalPath As String
        Public Property UpdateTo As String
        Public Property TempFile As String
    End Class
End Namespace

Namespace Common
    Public Class UpdateProcessAsyncResult
        Implements IAsyncResult

        Private ReadOnly done As New Threading.ManualResetEvent(False)
        Friend Failure As Exception

        Public Sub New(ByVal state As Object)
            AsyncState = state
        End Sub

        Public ReadOnly Property AsyncState As Object Implements IAsyncResult.AsyncState

        Public ReadOnly Property AsyncWaitHandle As Threading.WaitHandle Implements IAsyncResult.AsyncWaitHandle
            Get
                Return done
            End Get
        End Property

        Public ReadOnly Property CompletedSynchronously As Boolean Implements IAsyncResult.CompletedSynchronously
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property IsCompleted As Boolean Implements IAsyncResult.IsCompleted
            Get
                Return done.WaitOne(0)
            End Get
        End Property

        Friend Sub Complete()
            done.Set()
        End Sub

        ' Waits for the preparation and rethrows a failed download.
        Public Sub EndInvoke()
            done.WaitOne()
            If Failure IsNot Nothing Then Throw Failure
        End Sub
    End Class
End Namespace
