' Stand-in for NAppUpdate.Framework's UpdateManager, written for the calls that BS Notifier makes.
' The feed (read from UpdateSource) is a plain XML list of file tasks:
'   <Feed>
'     <FileUpdateTask localPath="DorteTia.exe" updateTo="http://host/new/DorteTia.exe" version="1.1.0.0" description="BS Notifier 1.1" />
'   </Feed>
' localPath is relative to the program's folder; a task is due when that file is missing or its file version is older.
Imports System.Threading
Imports System.Xml

Public Class UpdateManager
    Public Shared ReadOnly Instance As New UpdateManager()

    Public Property UpdateSource As Sources.SimpleWebSource
    Public ReadOnly Property Config As New UpdateConfig()
    Public ReadOnly Property Tasks As New List(Of Tasks.FileUpdateTask)
    Private ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath(), "NAppUpdate." & Process.GetCurrentProcess().Id)
    Private Const SetAsideSuffix As String = ".nau-old"

    Private Shared ReadOnly Property AppFolder As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Public ReadOnly Property UpdatesAvailable As Integer
        Get
            Return Tasks.Count
        End Get
    End Property

    Public Sub CheckForUpdates()
        Dim feed As New XmlDocument()
        feed.LoadXml(UpdateSource.GetUpdatesFeed())
        Tasks.Clear()
        For Each node As XmlElement In feed.DocumentElement.SelectNodes("FileUpdateTask")
            Dim task As New Tasks.FileUpdateTask With {
                .LocalPath = node.GetAttribute("localPath"), .UpdateTo = node.GetAttribute("updateTo"),
                .Description = node.GetAttribute("description")}
            Dim localFile As String = Path.Combine(AppFolder, task.LocalPath)
            Dim localVersion As String = If(File.Exists(localFile), FileVersionInfo.GetVersionInfo(localFile).FileVersion, Nothing)
            If localVersion Is Nothing OrElse New Version(localVersion) < New Version(node.GetAttribute("version")) Then Tasks.Add(task)
        Next
    End Sub

    ' Downloads every task's file on a worker thread, then calls back on that thread.
    Public Function BeginPrepareUpdates(ByVal callback As AsyncCallback, ByVal state As Object) As IAsyncResult
        Dim result As New Common.UpdateProcessAsyncResult(state)
        Dim worker As New Thread(
            Sub()
                Try
                    Using client As New Net.WebClient()
                        For Each task As Tasks.FileUpdateTask In Tasks
                            task.TempFile = Path.Combine(TempFolder, task.LocalPath)
                            Directory.CreateDirectory(Path.GetDirectoryName(task.TempFile))
                            client.DownloadFile(task.UpdateTo, task.TempFile)
                        Next
                    End Using
                Catch ex As Exception
                    result.Failure = ex
                End Try
                result.Complete()
                If callback IsNot Nothing Then callback(result)
            End Sub)
        worker.IsBackground = True
        worker.Start()
        Return result
    End Function

    ' Puts the downloaded files in place of the local ones, setting the old ones aside, and can start the program again.
    Public Sub ApplyUpdates(ByVal relaunchApplication As Boolean, ByVal updaterDoLogging As Boolean, ByVal updaterShowConsole As Boolean)
        For Each task As Tasks.FileUpdateTask In Tasks
            Dim localFile As String = Path.Combine(AppFolder, task.LocalPath)
            If File.Exists(localFile) Then
                File.Delete(localFile & SetAsideSuffix)
                File.Move(localFile, localFile & SetAsideSuffix)
            End If
            Directory.CreateDirectory(Path.GetDirectoryName(localFile))
            File.Move(task.TempFile, localFile)
        Next
        Tasks.Clear()
        If relaunchApplication Then
            Dim program As String = Path.GetFullPath(Environment.GetCommandLineArgs()(0))
            If Type.GetType("Mono.Runtime") Is Nothing Then
                Process.Start(program)
            Else
                Process.Start("mono", """" & program & """")
            End If
        End If
    End Sub

    Public Sub CleanUp()
        If Directory.Exists(TempFolder) Then Directory.Delete(TempFolder, True)
    End Sub

    Public Sub ReinstateIfRestarted()
        For Each setAside As String In Directory.GetFiles(AppFolder, "*" & SetAsideSuffix, SearchOption.AllDirectories)
            File.Delete(setAside)
        Next
    End Sub
End Class

' Stand-in for NAppUpdate.Framework's configuration: only the name of the updater program is kept.
Public Class UpdateConfig
    Public Property UpdateExecutableName As String
End Class
