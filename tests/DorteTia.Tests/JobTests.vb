' One test a job of shared/JOBS.md, then the branches that the jobs rest on, all through Form1.
Imports System.Reflection
Imports DorteTia.My

<Assembly: CollectionBehavior(MaxParallelThreads:=1)>

''' <summary>
''' Each test runs in a fresh instance, so the base constructor again resets the settings, the fake
''' programs and its own listener. Dispose then closes that listener. The default proxy, settings
''' and log file are shared by the whole process, which is why tests run one at a time.
''' </summary>
Public Class JobTests
    Inherits FormTest

    ''' <summary>
    ''' Answer with a count of 2. The notification tests expect Icons(2) and these message and url
    ''' values, and other tests build their variants from it with Replace.
    ''' </summary>
    Private Const Two As String = "<avisos><count>2</count><message>From Luis</message><url>http://www.lorrora.com/e?id=2</url></avisos>"
    ''' <summary>
    ''' Counts BalloonTipShown events, only from the moment StartLoggedIn attaches its handler.
    ''' </summary>
    Private balloons As Integer

    Private Sub StartLoggedIn()
        StartForm("ana@example.com", "secret")
        ' Attached after StartForm returns, so only balloons shown from then on are counted.
        AddHandler Form.NotifyIcon1.BalloonTipShown, Sub() balloons += 1
    End Sub

    <Fact>
    Public Sub Start_FillsTheSavedDataWithTheDisconnectedIconInTheTray()
        ' Set before StartForm so that the new Form1 reads them: 30 must appear in the combo as
        ' "30 Minutes", and the form must open at (50, 60).
        MySettings.Default.Frecuencia = 30
        MySettings.Default.WindowLocation = New Point(50, 60)
        StartForm("ana@example.com", "secret")
        ' ToString(2) keeps major and minor only, for example 1.0.
        Assert.Equal("BS Notifier " & MyProject.Application.Info.Version.ToString(2), Form.Text) ' 1.0 when the program runs
        Assert.Equal({"ana@example.com", "secret", "30 Minutes"}, {Form.txtUser.Text, Form.txtPwd.Text, Form.cmbFrecuencia.Text})
        Assert.True(Form.NotifyIcon1.Visible)
        ' Assert.Same checks identity: the tray must hold the very Icon object kept in the private
        ' field IconoDesconectado.
        Assert.Same(Member("IconoDesconectado"), Form.NotifyIcon1.Icon)
        Assert.True(Form.Visible)
        Assert.Equal(New Point(50, 60), Form.Location)
    End Sub

    <Fact>
    Public Sub Start_LeftHiddenStartsHidden()
        ' Minimized is the state that quitting saves (see
        ' Close_HidesToTheTray_QuitSavesThePlaceAndState), so the next start stays hidden.
        MySettings.Default.WindowState = FormWindowState.Minimized
        StartForm()
        Assert.False(Form.Visible)
    End Sub

    <Fact>
    Public Sub Login_SavesTheSettingsAndShowsTheLastCheck()
        StartForm()
        Form.txtUser.Text = "ana@example.com"
        Form.txtPwd.Text = "secret"
        Form.btnActivar.PerformClick()
        ' Checked straight after the click, before any message pumping, so this text is set
        ' synchronously.
        Assert.Equal("Connecting...", StatusText())
        Assert.True(Pump(Function() StatusText().StartsWith("Last check")))
        Assert.Matches("^Last check: \d\d:\d\d$", StatusText())
        Assert.Equal({"ana@example.com", "secret"}, {Requests(0)("usr"), Requests(0)("pwd")})
        ' A new MySettings reads the stored file rather than the in-memory Default, so this proves
        ' the settings were saved.
        Dim saved As New MySettings()
        Assert.Equal("ana@example.com", saved.User)
        Assert.DoesNotContain("secret", saved.Password) ' saved protected, and read back at the next start
        Using again As New DorteTia.Form1()
            Assert.Equal("secret", again.txtPwd.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Login_WithAnEmptyFieldSendsNothing_EnterInThePasswordSends()
        StartForm("ana@example.com")
        Assert.False(Form.btnActivar.Enabled)
        ' Calls the private handler by reflection with a null sender; character 13 is Enter.
        Handler("txtPwd_KeyPress", New KeyPressEventArgs(ChrW(13)))
        ' The condition never holds, so this just runs the message loop for half a second, giving
        ' any request time to reach the listener.
        Pump(Function() False, 0.5)
        Assert.Empty(Requests)
        Form.txtPwd.Text = "secret"
        Assert.True(Form.btnActivar.Enabled)
        Handler("txtPwd_KeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.True(Answered(1))
    End Sub

    <Fact>
    Public Sub Login_RefusedSaysLoginFailed()
        Status = 401
        StartForm("ana@example.com")
        Dim message As String = Nothing
        ' A Windows Forms timer ticks on the UI thread even while the modal box runs its own loop.
        ' It finds the box by its type name MessageBoxForm, reads the private msgbox_text field,
        ' and closes the box so the test can go on.
        Using closer As New Timer With {.Interval = 100, .Enabled = True}
            AddHandler closer.Tick,
                Sub()
                    ' LastOrDefault takes the most recently opened box.
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                    If dialog Is Nothing Then Return
                    message = CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog))
                    dialog.Close()
                End Sub
            Form.txtPwd.Text = "wrong"
            Form.btnActivar.PerformClick()
            Assert.True(Pump(Function() message IsNot Nothing))
        End Using
        Assert.Equal("Login failed, please check the username and password", message)
        Assert.False(Form.btnActivar.Enabled)
    End Sub

    <Fact>
    Public Sub PeriodicCheck_AtOnceAfterStartThenAtTheChosenPeriod()
        StartLoggedIn()
        Assert.True(Answered(1))
        ' Frecuencia is 10 from the base constructor: 10 × 60 × 1000 = 600000 ms.
        Assert.Equal(10 * 60 * 1000, Form.TimerNormal.Interval)
        ' Choosing "1 Hour" must reset the running timer to 3600000 ms and save 60 minutes.
        Form.cmbFrecuencia.SelectedItem = "1 Hour"
        Assert.Equal(60 * 60 * 1000, Form.TimerNormal.Interval)
        Assert.True(Form.TimerNormal.Enabled)
        Assert.Equal(60, MySettings.Default.Frecuencia)
    End Sub

    <Fact>
    Public Sub Notification_SetsTheIconByCountAndShowsTheMessage()
        Body = Two
        StartLoggedIn()
        Assert.True(Pump(Function() Form.NotifyIcon1.Icon Is Icons(2) AndAlso balloons = 1))
        Assert.Equal("From Luis", Form.NotifyIcon1.BalloonTipText)
        Assert.Equal("http://www.lorrora.com/e?id=2", Member("PaginaALanzar"))
    End Sub

    <Fact>
    Public Sub Notification_MoreThanThree_ThenNothingPending()
        ' A count of 7 must pick Icons(10).
        Body = Two.Replace("<count>2", "<count>7")
        StartLoggedIn()
        Assert.True(Pump(Function() Form.NotifyIcon1.Icon Is Icons(10)))
        ' An empty list with an XML declaration must bring back Icons(0) and clear the link
        ' without showing a balloon, so the count stays 1.
        Body = "<?xml version=""1.0""?><avisos />"
        Form.mnComprobar.PerformClick()
        Assert.True(Pump(Function() Form.NotifyIcon1.Icon Is Icons(0)))
        Assert.Equal("", Member("PaginaALanzar"))
        Assert.Equal(1, balloons)
    End Sub

    <Fact>
    Public Sub BalloonClick_OpensAnHttpLinkOnly_ThenRechecksSilentlyAMinuteLater()
        ' A non-http link is logged as ignored and opens nothing.
        Body = Two.Replace("http://www.lorrora.com/e?id=2", "file:///etc/passwd")
        StartLoggedIn()
        Assert.True(Answered(1))
        Handler("NotifyIcon1_BalloonTipClicked", EventArgs.Empty)
        Assert.Contains("Ignored page link: file:///etc/passwd", LogText())
        Body = Two
        Form.mnComprobar.PerformClick()
        Assert.True(Answered(2))
        Handler("NotifyIcon1_BalloonTipClicked", EventArgs.Empty)
        ' The fake xdg-open appends its arguments and a newline to its .args file.
        Assert.True(Pump(Function() Started("xdg-open") = "http://www.lorrora.com/e?id=2" & vbLf))
        Body = Two.Replace("<count>2", "<count>3")
        ' With a count of 3 waiting, no request may arrive within 55 seconds.
        Pump(Function() False, 55)
        Assert.Equal(2, Requests.Count)
        ' The silent re-check arrives within the next 10 seconds and sets the icon for 3. The
        ' count of 2 balloons checked below shows it raised no balloon.
        Assert.True(Pump(Function() Form.NotifyIcon1.Icon Is Icons(3), 10))
        Pump(Function() False, 1)
        Assert.Equal(2, balloons)
    End Sub

    <Fact>
    Public Sub TrayIcon_ClickShowsTheBalloonAgain_DoubleClickShowsOrHides()
        Body = Two
        StartLoggedIn()
        Assert.True(Pump(Function() balloons = 1))
        ' Invokes NotifyIcon's protected OnMouseUp, as a real left click would.
        TrayMouse("OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.True(Pump(Function() balloons = 2))
        TrayMouse("OnDoubleClick", EventArgs.Empty)
        Assert.False(Form.Visible)
        TrayMouse("OnDoubleClick", EventArgs.Empty)
        Assert.True(Form.Visible)
    End Sub

    <Fact>
    Public Sub TrayMenu_CheckNowConfigurationViewLogQuit()
        StartLoggedIn()
        Assert.True(Answered(1))
        Form.mnComprobar.PerformClick()
        Assert.True(Answered(2))
        ' The check at start sends no manual field, and the menu's check sends manual=on.
        Assert.Equal({Nothing, "on"}, {Requests(0)("manual"), Requests(1)("manual")})
        Form.Hide()
        Form.mnAbrir.PerformClick()
        Assert.True(Form.Visible)
        Form.ViewLogToolStripMenuItem.PerformClick()
        Assert.True(Pump(Function() Started("xdg-open") = MyProject.Application.Log.DefaultFileLogWriter.FullLogFileName & vbLf))
        Handler("ContextMenuStrip1_Opening", New ComponentModel.CancelEventArgs(), Form.ContextMenuStrip1)
        Assert.False(Form.ViewLogToolStripMenuItem.Visible)
        Form.mnSalir.PerformClick()
        Assert.True(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub Close_HidesToTheTray_QuitSavesThePlaceAndState()
        StartForm()
        Form.Location = New Point(70, 80)
        ' Closing with this button only hides the form: it is not disposed and the timer keeps
        ' running.
        Form.Button1.PerformClick()
        Assert.False(Form.Visible Or Form.IsDisposed)
        Assert.True(Form.TimerNormal.Enabled)
        Form.mnSalir.PerformClick()
        Assert.True(Form.IsDisposed)
        Dim saved As New MySettings()
        Assert.Equal(New Point(70, 80), saved.WindowLocation)
        Assert.Equal(FormWindowState.Minimized, saved.WindowState)
        Assert.Contains("Application exit", LogText())
    End Sub

    <Fact>
    Public Sub Retry_OnAnUnreachableSiteAfterOneFiveAndTenMinutes()
        ' Nothing listens on port 1, so every request through this proxy fails to connect.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:1")
        StartLoggedIn()
        For Each minutes As Integer In {1, 5, 10}
            Assert.True(Pump(Function() Form.TimerError.Enabled))
            Assert.Equal(minutes * 60 * 1000, Form.TimerError.Interval)
            Assert.Equal("Error connecting", StatusText())
            Assert.Same(Member("IconoDesconectado"), Form.NotifyIcon1.Icon)
            ' Fires the retry at once instead of waiting out the interval.
            Handler("ErrorTimer_Tick", EventArgs.Empty)
        Next
        ' After the third retry fails, no fourth one is scheduled.
        Assert.True(Pump(Function() StatusText() = "Error connecting"))
        Pump(Function() False, 0.5)
        Assert.False(Form.TimerError.Enabled)
        Assert.Contains("Error downloading data.", LogText())
    End Sub

    <Fact>
    Public Sub Retry_OnAnEmptyOrNotXmlAnswer()
        Body = ""
        StartLoggedIn()
        Assert.True(Pump(Function() Form.TimerError.Enabled))
        Assert.Contains("Empty downloaded data", LogText())
        Body = "<html>Busy"
        ' A second kind of failure still advances the retry to 5 minutes.
        Handler("ErrorTimer_Tick", EventArgs.Empty)
        Assert.True(Pump(Function() Form.TimerError.Enabled))
        Assert.Equal(5 * 60 * 1000, Form.TimerError.Interval)
        Assert.Contains("Error parsing data.", LogText())
    End Sub

    <Fact>
    Public Sub SelfUpdate_DownloadsAppliesAndRestarts()
        ' The file is absent from the program's folder, so its task is due whatever the feed's
        ' version.
        Dim updated As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "update-test.txt")
        ' lorrora.com is reached through the proxy, which is the test listener, so only the path
        ' is matched against Files.
        Files("/docs/notifier/updates.xml") = Text.Encoding.UTF8.GetBytes("<Feed><FileUpdateTask localPath=""update-test.txt"" " &
            "updateTo=""http://lorrora.com/new/update-test.txt"" version=""1.1"" description=""Test update"" /></Feed>")
        Files("/new/update-test.txt") = Text.Encoding.UTF8.GetBytes("new content")
        StartForm()
        Assert.Equal(5 * 60 * 1000, Form.TimerUpdater.Interval)
        Dim closedOn As Integer = 0
        ' The download callback runs on a worker thread. The id recorded here shows the form was
        ' closed on its own thread.
        AddHandler Form.FormClosed, Sub() closedOn = Threading.Thread.CurrentThread.ManagedThreadId
        Try
            Handler("UpdaterTimer_Tick", EventArgs.Empty)
            Assert.True(Pump(Function() Form.IsDisposed))
            Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, closedOn) ' on the form's own thread
            Assert.Equal("new content", File.ReadAllText(updated))
        Finally
            File.Delete(updated)
        End Try
        Assert.Contains("New update: Test update", LogText())
        ' Under Mono, ApplyUpdates restarts through "mono" with the program's full path in quotes.
        Assert.Contains(Path.GetFullPath(Environment.GetCommandLineArgs()(0)), Started("mono"))
    End Sub

    <Fact>
    Public Sub SelfUpdate_AFailingFeedIsOnlyLogged()
        StartForm()
        ' No feed is in Files, so the listener answers 404.
        Handler("UpdaterTimer_Tick", EventArgs.Empty)
        Assert.Contains("Error checking for updates", LogText())
        ' After a failed check, the next one comes in 24 hours: 86400000 ms.
        Assert.Equal(24 * 60 * 60 * 1000, Form.TimerUpdater.Interval)
        Assert.False(Form.IsDisposed)
    End Sub

    <Fact>
    Public Sub Log_WritesTheStartAndEachDownloadWithTheTime()
        StartLoggedIn()
        Assert.True(Pump(Function() LogText().Contains("Downloaded data")))
        ' Each log line starts with the date and time as yyyy/MM/dd HH:mm:ss.
        Assert.Matches("\d{4}/\d\d/\d\d \d\d:\d\d:\d\d Application start", LogText())
    End Sub
End Class
