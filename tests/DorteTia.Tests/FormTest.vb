' Where each test starts: the site's answers from the test's own HttpListener, reached through the default proxy
' as the program reaches the site; fresh settings; Form1 made and driven as the program does.
Imports System.Reflection
Imports System.Threading

Public MustInherit Class FormTest
    Implements IDisposable

    Protected Form As DorteTia.Form1
    Protected ReadOnly Requests As New List(Of Specialized.NameValueCollection)
    Protected Status As Integer = 200
    Protected Body As String = "<avisos />"
    Protected ReadOnly Files As New Dictionary(Of String, Byte())
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly fakes As String = Path.Combine(Path.GetTempPath(), "dortetia-tests-bin")
    Private ReadOnly logFile As String = DorteTia.My.MyProject.Application.Log.DefaultFileLogWriter.FullLogFileName
    Private ReadOnly logStart As Long = If(File.Exists(logFile), New FileInfo(logFile).Length, 0)
    Private ReadOnly oldContext As SynchronizationContext = SynchronizationContext.Current

    Protected Sub New()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        With DorteTia.My.MySettings.Default
            .UpgradeRequired = False : .Frecuencia = 10 : .WindowLocation = Point.Empty : .WindowState = FormWindowState.Normal
        End With
        ' The programs that the form starts (xdg-open, mono for a restart) only write down their arguments.
        Directory.CreateDirectory(fakes)
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(fakes) Then
            Environment.SetEnvironmentVariable("PATH", fakes & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
        For Each program As String In {"xdg-open", "mono"}
            File.WriteAllText(Path.Combine(fakes, program), "#!/bin/sh" & vbLf & "echo ""$@"" >> ""$0.args""" & vbLf)
            Process.Start("/bin/chmod", "+x " & Path.Combine(fakes, program)).WaitForExit()
            File.Delete(Path.Combine(fakes, program & ".args"))
        Next
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port)
        Dim server As New Thread(AddressOf Serve) With {.IsBackground = True}
        server.Start()
    End Sub

    Private Sub Serve()
        Do While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch
                Return
            End Try
            Dim answer As Byte() = Nothing
            If context.Request.HttpMethod = "POST" Then
                Using reader As New StreamReader(context.Request.InputStream)
                    Requests.Add(Web.HttpUtility.ParseQueryString(reader.ReadToEnd()))
                End Using
                context.Response.StatusCode = Status
                answer = Text.Encoding.UTF8.GetBytes(Body)
            ElseIf Not Files.TryGetValue(context.Request.Url.AbsolutePath, answer) Then
                context.Response.StatusCode = 404
            End If
            If answer IsNot Nothing Then context.Response.OutputStream.Write(answer, 0, answer.Length)
            context.Response.Close()
        Loop
    End Sub

    ' Makes and shows Form1 as the program's start does, with the e-mail and password that the user saved.
    Protected Sub StartForm(Optional ByVal user As String = "", Optional ByVal password As String = "")
        DorteTia.My.MySettings.Default.User = user
        DorteTia.My.MySettings.Default.Password = password
        Form = New DorteTia.Form1()
        Dim shown As Boolean = False
        AddHandler Form.Shown, Sub() shown = True
        Form.Show()
        Assert.True(Pump(Function() shown AndAlso Form.TimerNormal.Interval <> 50)) ' and the check at start has begun
    End Sub

    ' Runs the message loop until the condition holds, for at most the given seconds.
    Protected Shared Function Pump(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim ends As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > ends
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    ' True once the site has had that many checks and the form has taken the last answer.
    Protected Function Answered(ByVal count As Integer) As Boolean
        Return Pump(Function() Requests.Count = count AndAlso Not CBool(Member("Downloading")))
    End Function

    Protected Function Member(ByVal name As String) As Object
        Return GetType(DorteTia.Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
    End Function

    Protected Function Icons(ByVal index As Integer) As Icon
        Return CType(Member("Icons"), Icon())(index)
    End Function

    Protected Sub Handler(ByVal name As String, ByVal e As EventArgs, Optional ByVal sender As Object = Nothing)
        GetType(DorteTia.Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, {sender, e})
    End Sub

    ' Raises one of the tray icon's own mouse events, as Windows Forms does when the icon is clicked.
    Protected Sub TrayMouse(ByVal name As String, ByVal e As EventArgs)
        GetType(NotifyIcon).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form.NotifyIcon1, {e})
    End Sub

    Protected Function StatusText() As String
        Return Form.StatusStrip1.Items(0).Text
    End Function

    ' What the program wrote to its log file since the test began.
    Protected Function LogText() As String
        Using reader As New StreamReader(New FileStream(logFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            reader.BaseStream.Seek(logStart, SeekOrigin.Begin)
            Return reader.ReadToEnd()
        End Using
    End Function

    ' The arguments that the form started a program with.
    Protected Function Started(ByVal program As String) As String
        Dim args As String = Path.Combine(fakes, program & ".args")
        Return If(File.Exists(args), File.ReadAllText(args), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then
            Form.txtPwd.Text = "" ' so that a re-check timer left running sends nothing once the test is over
            Form.Dispose()
        End If
        listener.Close()
        SynchronizationContext.SetSynchronizationContext(oldContext)
    End Sub
End Class
