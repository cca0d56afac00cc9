Imports System.Net
Imports System.Xml
Imports NAppUpdate.Framework

Public Class Form1
    Private objWebClient As TagWebClient
    ''' <summary>
    ''' True while a request is pending. LeerPaginaWeb skips any call made during that time, and
    ''' client_UploadValuesCompleted clears it before it looks at the reply.
    ''' </summary>
    Private Downloading As Boolean = False
    ''' <summary>
    ''' Holds the link from the last reply's url element. It is set to empty when a reply has no
    ''' child elements, and NotifyIcon1_MouseClick re-shows the balloon only while it is non-empty.
    ''' </summary>
    Private PaginaALanzar As String
    ''' <summary>
    ''' Maps the combo box captions to minutes. The constructor fills it, and
    ''' cmbFrecuencia_SelectedIndexChanged looks up the selected caption to set both the saved
    ''' setting and the poll timer.
    ''' </summary>
    Private periodos As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Only indexes 0 to 3 and 10 are loaded. A count above 3 is mapped to 10, so indexes 4 to 9
    ''' are never read.
    ''' </summary>
    Private Icons(10) As Icon
    Private IconoDesconectado As Icon
    ''' <summary>
    ''' Lets FormClosing really close the form when the user closes it; otherwise the close is
    ''' turned into hiding. The Exit menu sets it, and so does the update path before it closes the
    ''' form.
    ''' </summary>
    Private permitirSalir As Boolean = False

    ''' <summary>
    ''' Sends the login and machine details in one asynchronous POST. refresco rides on the client
    ''' to the completion handler, where it suppresses the sound and balloon, and manual adds an
    ''' extra field. Nothing is sent unless both user and password are filled and no request is
    ''' pending.
    ''' </summary>
    Private Sub LeerPaginaWeb(ByVal refresco As Boolean, ByVal manual As Boolean)
        ' A pending error retry is cancelled on every call, even when the request below is then
        ' skipped.
        TimerError.Enabled = False
        If String.IsNullOrEmpty(txtUser.Text) OrElse String.IsNullOrEmpty(txtPwd.Text) Then

        ElseIf Downloading Then
        Else
            ' The controls stay disabled after a successful reply; only a failed reply re-enables
            ' them.
            Downloading = True
            btnActivar.Enabled = False
            groupLogin.Enabled = False
            EstablecerEstado("Connecting...")
            With New TagWebClient
                ' Both the cache policy and the header ask that no cached reply be used, so each
                ' poll reaches the server.
                .CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
                .Headers.Add("Cache-Control", "no-cache")
                .Headers.Add("User-Agent: Ralderen")
                AddHandler .UploadValuesCompleted, AddressOf Me.client_UploadValuesCompleted
                Dim URL As New Uri("http://www.lorrora.com/empresa/avisos.aspx")
                Dim Data As New System.Collections.Specialized.NameValueCollection
                Data.Add("usr", txtUser.Text)
                Data.Add("pwd", txtPwd.Text)
                ' Only the first two version parts are sent, for example 1.4 for version 1.4.2.0.
                Data.Add("version", My.Application.Info.Version.ToString(2))
                Data.Add("PcOS", Environment.OSVersion.ToString)
                Data.Add("PcName", Environment.MachineName)
                Data.Add("PcUsr", Environment.UserName)
                If manual Then Data.Add("manual", "on")
                ' Stored on the client so the completion handler can read it back through sender.
                .refresco = refresco
                .UploadValuesAsync(URL, Data)
            End With
        End If
    End Sub

    Private Sub EstablecerEstado(ByVal txt As String)
        Me.StatusStrip1.Items(0).Text = txt
    End Sub

    ''' <summary>
    ''' Handles the end of the POST. On error it restores the login controls and decides whether to
    ''' retry. Otherwise it parses the XML reply and updates the tray icon, the balloon text and the
    ''' link.
    ''' </summary>
    Private Sub client_UploadValuesCompleted(ByVal sender As Object, ByVal e As UploadValuesCompletedEventArgs)
        ' The time is stamped before the error check and is overwritten by the error text if the
        ' request failed.
        EstablecerEstado(String.Format("Last check: {0:HH\:mm}", Now))
        Downloading = False
        Dim objeto As TagWebClient = CType(sender, TagWebClient)
        Dim refresco As Boolean = objeto.refresco

        log("Downloaded data")

        If e.Error IsNot Nothing Then
            groupLogin.Enabled = True
            btnActivar.Enabled = True
            NotifyIcon1.Icon = IconoDesconectado
            EstablecerEstado("Error connecting")
            Dim httpEx As Net.WebException = e.Error
            ' When no HTTP response came back, the error is logged and a retry is scheduled.
            If httpEx.Response Is Nothing Then
                logExcepcion(httpEx, "Error downloading data.")
                PrepararReintentoPorError()
            ElseIf CType(httpEx.Response, Net.HttpWebResponse).StatusCode = HttpStatusCode.Unauthorized Then
                ' A 401 gets no retry, and the button stays disabled until the user name or
                ' password text changes and AjustarBotonActivar turns it back on.
                MsgBox("Login failed, please check the username and password", MsgBoxStyle.Exclamation)
                btnActivar.Enabled = False
            Else
                logExcepcion(httpEx, "Error downloading data.")
                PrepararReintentoPorError()
            End If
            Exit Sub
        End If

        Dim response As String
        ' The reply bytes are decoded as UTF-8 and trimmed, so a reply of only whitespace counts
        ' as empty below.
        response = New System.Text.UTF8Encoding().GetString(e.Result)
        response = response.Trim()
        objeto.Dispose()
        Debug.Print(response)
        If String.IsNullOrEmpty(response) Then
            log("Empty downloaded data")
            PrepararReintentoPorError()
            Exit Sub
        End If

        Dim doc As New XmlDocument()
        Try
            doc.LoadXml(response)
        Catch ex As XmlException
            logExcepcion(ex, "Error parsing data.")
            log(response)
            PrepararReintentoPorError()
            Exit Sub
        End Try
        ' A parsed reply resets the retry count, so the next failure starts again at the 1 minute
        ' delay.
        TimerError.Tag = 0

        ' For a reply such as <r><count>2</count></r>, LastChild is the root element. A root with
        ' no children means there is nothing new: the plain icon is shown and the link is cleared.
        Dim padre As XmlNode = doc.LastChild
        If Not padre.HasChildNodes Then
            NotifyIcon1.Icon = Icons(0)
            PaginaALanzar = ""
            Debug.Print("Sin cambios")
            Exit Sub
        End If

        NotifyIcon1.BalloonTipTitle = "LorroRa.com"
        Dim hijo As XmlNode = padre.FirstChild
        ' Unknown element names are ignored. If a name repeats, the last one wins.
        Do Until hijo Is Nothing
            Select Case hijo.Name
                Case "count"
                    ' Example: count 2 shows bs2, count 7 is clamped to index 10 and shows bsmas,
                    ' and count 0 shows the plain icon.
                    Dim iNumero As Integer = CInt(hijo.FirstChild.Value)
                    If iNumero > 3 Then iNumero = 10
                    NotifyIcon1.Icon = Icons(iNumero)
                Case "message"
                    NotifyIcon1.BalloonTipText = hijo.FirstChild.Value
                Case "url"
                    PaginaALanzar = hijo.FirstChild.Value
            End Select
            hijo = hijo.NextSibling
        Loop

        ' The sound plays and the balloon shows for 5 seconds unless the poll came from the
        ' refresh timer started after a balloon click.
        If refresco = False Then
            System.Media.SystemSounds.Exclamation.Play()
            NotifyIcon1.ShowBalloonTip(5000)
        End If
    End Sub

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Mono's NotifyIcon does not join the container it is given: without this the form's Dispose leaves it behind.
        components.Add(NotifyIcon1)

        ' Add any initialization after the InitializeComponent() call.
        If My.Settings.UpgradeRequired Then
            ' Runs once, guarded by the flag, which is cleared right after.
            My.Settings.Upgrade()
            My.Settings.UpgradeRequired = False
        End If

        periodos.Add("10 Minutes", 10)
        periodos.Add("30 Minutes", 30)
        periodos.Add("1 Hour", 60)

        Dim iFrecuencia As Integer = 10
        Dim sFrecuencia As String = ""
        ' Picks the caption whose minutes match the saved Frecuencia. If none matches, the box
        ' text stays empty.
        For Each clave As String In periodos.Keys
            If My.Settings.Frecuencia = periodos(clave) Then
                sFrecuencia = clave
                iFrecuencia = periodos(clave)
            End If
            cmbFrecuencia.Items.Add(clave)
        Next
        cmbFrecuencia.Text = sFrecuencia

        ' If the saved password is non-empty, setting the text fires txtPwd_TextChanged, which
        ' stores the password again in protected form.
        txtPwd.Text = LeerPassword(My.Settings.Password)

        EstablecerEstado("Add your login data and click ""Activate""")
        AjustarBotonActivar()

        ' Icons are loaded from embedded resources found by the form type's namespace and the file
        ' name.
        Icons(0) = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType(), "bs.ico"))
        For i = 1 To 3
            Icons(i) = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType(), "bs" & i & ".ico"))
        Next
        Icons(10) = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType(), "bsmas.ico"))

        IconoDesconectado = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType(), "bsDisconnected.ico"))

        NotifyIcon1.Icon = IconoDesconectado
        Me.Text &= " " & My.Application.Info.Version.ToString(2)

        ' A saved location is applied only when both of its coordinates are positive.
        If My.Settings.WindowLocation.X > 0 AndAlso My.Settings.WindowLocation.Y > 0 Then
            Me.Location = My.Settings.WindowLocation
            Me.StartPosition = FormStartPosition.Manual
        End If
        If My.Settings.WindowState = FormWindowState.Minimized Then
            ' The off-screen position and the missing taskbar button keep the window out of sight
            ' until Form1_Shown hides it.
            Me.Location = New System.Drawing.Point(-32000, -32000)
            Me.ShowInTaskbar = False
        End If

        If My.Settings.WindowState = FormWindowState.Minimized Then Me.Hide()
    End Sub

    ''' <summary>
    ''' Hides a form that was last closed minimized, makes the first poll run almost at once, and
    ''' starts the update timer.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        log("Application start")

        If My.Settings.WindowState = FormWindowState.Minimized Then
            Me.Hide()
            Me.ShowInTaskbar = True
        End If

        ' The real poll interval is parked in Tag and replaced by 50 ms. The first tick puts the
        ' real interval back.
        TimerNormal.Tag = TimerNormal.Interval
        TimerNormal.Interval = 50

        Dim sUpdaterUrl As String = "http://lorrora.com/docs/notifier/updates.xml"
        UpdateManager.Instance.UpdateSource = New NAppUpdate.Framework.Sources.SimpleWebSource(sUpdaterUrl)

        ' Take care of "restart" scenario when it occurs
        UpdateManager.Instance.ReinstateIfRestarted()

        UpdateManager.Instance.Config.UpdateExecutableName = "LorroRaUpdater.exe"
        ' The first update check runs after 5 minutes, and its tick handler stretches the interval
        ' to one day.
        TimerUpdater.Interval = 5 * 60 * 1000
        TimerUpdater.Enabled = True
    End Sub

    Private Sub TimerNormal_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerNormal.Tick
        ' Tag is non-null only on the first tick after Form1_Shown.
        If Not TimerNormal.Tag Is Nothing Then
            TimerNormal.Interval = CType(TimerNormal.Tag, Integer)
            TimerNormal.Tag = Nothing
        End If
        ' A regular poll replaces any pending error retry and resets the retry count.
        If TimerError.Enabled Then
            TimerError.Enabled = False
            TimerError.Tag = 0
        End If
        LeerPaginaWeb(False, False)
    End Sub

    Private Sub cmbFrecuencia_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFrecuencia.SelectedIndexChanged
        Dim sFrecuencia As String = CType(sender, ComboBox).Text
        My.Settings.Frecuencia = periodos(sFrecuencia)
        ' Minutes become milliseconds, for example 30 Minutes gives 30 * 1000 * 60 = 1800000.
        TimerNormal.Interval = periodos(sFrecuencia) * 1000 * 60
        TimerNormal.Enabled = True
    End Sub

    ''' <summary>
    ''' Opens the link only when it is an absolute http or https URL. It then starts a one-shot
    ''' timer that polls again a minute later, without sound or balloon.
    ''' </summary>
    Private Sub NotifyIcon1_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.BalloonTipClicked
        Dim destino As Uri = Nothing
        If Uri.TryCreate(PaginaALanzar, UriKind.Absolute, destino) AndAlso
            (destino.Scheme = Uri.UriSchemeHttp OrElse destino.Scheme = Uri.UriSchemeHttps) Then
            Abrir(destino.AbsoluteUri)
        Else
            log("Ignored page link: " & PaginaALanzar)
        End If

        Dim objTimer As Timer = New Timer
        objTimer.Interval = 60 * 1000
        AddHandler objTimer.Tick, AddressOf Me.TimerRefresco_Tick
        objTimer.Start()
    End Sub

    Private Sub NotifyIcon1_MouseClick(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles NotifyIcon1.MouseClick
        If e.Button <> Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        If PaginaALanzar <> "" Then
            NotifyIcon1.ShowBalloonTip(10000)
        End If
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        If Me.Visible Then
            Ocultar()
        Else
            Mostrar()
        End If
    End Sub

    ''' <summary>
    ''' Each one-shot timer stops and disposes itself on its first tick, then polls with refresco
    ''' True.
    ''' </summary>
    Private Sub TimerRefresco_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim t As Timer = CType(sender, Timer)
        t.Stop()
        t.Dispose()

        LeerPaginaWeb(True, False)
    End Sub

    Private Sub txtUser_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUser.TextChanged
        AjustarBotonActivar()
    End Sub

    Private Sub txtPwd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPwd.KeyPress
        ' Enter in the password box acts like the Activate button; the empty-field and pending
        ' checks in LeerPaginaWeb still apply.
        If e.KeyChar = CChar(vbCr) Then btnActivar_Click(Nothing, Nothing)
    End Sub

    Private Sub txtPwd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPwd.TextChanged
        AjustarBotonActivar()
        ' Each edit saves the password encrypted with DPAPI for the current Windows user, stored
        ' as Base64.
        My.Settings.Password = Convert.ToBase64String(System.Security.Cryptography.ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(txtPwd.Text), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
    End Sub

    ' The password is saved protected for this user; one saved before that is read as it stands.
    Private Shared Function LeerPassword(ByVal guardada As String) As String
        ' A value that is not Base64, or that cannot be unprotected, makes one of these calls
        ' throw, so it is returned unchanged.
        Try
            Return System.Text.Encoding.UTF8.GetString(System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(guardada), Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser))
        Catch ex As Exception
            Return guardada
        End Try
    End Function

    Private Sub AjustarBotonActivar()
        If String.IsNullOrEmpty(txtUser.Text) OrElse String.IsNullOrEmpty(txtPwd.Text) Then
            btnActivar.Enabled = False
        Else
            btnActivar.Enabled = True
        End If
    End Sub

    Private Sub btnActivar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnActivar.Click
        ' Saves settings, including the protected password, before polling.
        My.Settings.Save()
        LeerPaginaWeb(False, False)
    End Sub

    Private Sub mnSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnSalir.Click
        permitirSalir = True
        Me.Close()
    End Sub

    Private Sub Ocultar()
        ' Minimizing first makes FormClosing record the state as minimized and keeps Mostrar from
        ' resetting the location.
        Me.WindowState = FormWindowState.Minimized
        Me.Hide()
    End Sub

    Private Sub Mostrar()
        ' The saved location is reapplied only when the window was not minimized.
        If Me.WindowState = FormWindowState.Normal Then
            Me.Location = My.Settings.WindowLocation
        End If
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub

    Private Sub mnAbrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnAbrir.Click
        Mostrar()
    End Sub

    Private Sub mnComprobar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnComprobar.Click
        LeerPaginaWeb(False, True)
    End Sub

    ''' <summary>
    ''' Records the window state on every close attempt, so the next start opens hidden when the
    ''' form was hidden or minimized. A user close without permitirSalir is cancelled and turned
    ''' into hiding; any other close saves settings.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.Visible AndAlso Me.WindowState = FormWindowState.Normal Then
            My.Settings.WindowLocation = Me.Location
            My.Settings.WindowState = FormWindowState.Normal
        Else
            My.Settings.WindowState = FormWindowState.Minimized
        End If

        If e.CloseReason = CloseReason.UserClosing AndAlso permitirSalir = False Then
            e.Cancel = True
            Me.Ocultar()
        Else
            My.Settings.Save()
            log("Application exit")
        End If
    End Sub

    Private Sub ErrorTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerError.Tick
        LeerPaginaWeb(False, False)
    End Sub

    Private Sub PrepararReintentoPorError()
        ' Counts consecutive failures in TimerError.Tag. The fourth failure schedules nothing, so
        ' polling falls back to TimerNormal until a parsed reply or a regular tick resets the
        ' count.
        Dim iters As Integer = CType(TimerError.Tag, Integer)
        iters = iters + 1
        If iters > 3 Then
            Exit Sub
        End If
        ' 1,2,3 => 1,5,10 minutes
        TimerError.Tag = iters
        Select Case iters
            Case 1 : TimerError.Interval = 1 * 60 * 1000
            Case 2 : TimerError.Interval = 5 * 60 * 1000
            Case 3 : TimerError.Interval = 10 * 60 * 1000
        End Select
        TimerError.Enabled = True
    End Sub

    Private Sub log(ByVal msg As String)
        My.Application.Log.WriteEntry(Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & msg)
    End Sub

    Private Sub logExcepcion(ByVal ex As Exception, ByVal msg As String)
        My.Application.Log.WriteException(ex, TraceEventType.Error, Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & msg)
    End Sub

    Private Sub UpdaterTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUpdater.Tick
        log("Inicio UpdaterTimer")
        Dim OUpdateManager As NAppUpdate.Framework.UpdateManager = UpdateManager.Instance
        ' Every check after the first one runs a day later.
        TimerUpdater.Interval = 24 * 60 * 60 * 1000
        OUpdateManager.CleanUp()

        Try
            OUpdateManager.CheckForUpdates()
        Catch ex As Exception
            logExcepcion(ex, "Error checking for updates")
            ' No need to notify the user, fail quietly
            Exit Sub
        End Try

        If OUpdateManager.UpdatesAvailable = 0 Then
            Exit Sub
        End If

        ' The timer stays off while updates are prepared and is turned back on only if preparation
        ' fails.
        TimerUpdater.Enabled = False
        Dim sDetalles As String = ""
        For Each task As NAppUpdate.Framework.Tasks.IUpdateTask In NAppUpdate.Framework.UpdateManager.Instance.Tasks
            sDetalles &= task.Description & vbNewLine
        Next
        log("New update: " & sDetalles)
        ' Preparation runs asynchronously and finishes in OnPrepareUpdatesCompleted.
        UpdateManager.Instance.BeginPrepareUpdates(New AsyncCallback(AddressOf OnPrepareUpdatesCompleted), Nothing)
    End Sub

    Private Sub OnPrepareUpdatesCompleted(ByVal ar As IAsyncResult)
        ' The updater calls back on its own thread: the form and the tray icon are used on the form's thread only.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New AsyncCallback(AddressOf OnPrepareUpdatesCompleted), ar)
            Exit Sub
        End If
        Try
            ' EndInvoke rethrows any error from preparation. It is caught here to log it, inform
            ' the user and restart the timer.
            CType(ar, NAppUpdate.Framework.Common.UpdateProcessAsyncResult).EndInvoke()
        Catch ex As Exception
            logExcepcion(ex, "Error preparing updates")
            MessageBox.Show(String.Format("Updates preparation failed. Check the feed and try again.{0}{1}", Environment.NewLine, ex))
            TimerUpdater.Enabled = True
            Exit Sub
        End Try

        ' Prepare completed successfully
        Dim OUpdateManager As NAppUpdate.Framework.UpdateManager = UpdateManager.Instance

        ' The tray icon is disposed, and permitirSalir is set so that the Close in Finally really
        ' exits rather than hiding.
        NotifyIcon1.Dispose()
        permitirSalir = True
        log("Applying updates...")

        Try
            OUpdateManager.ApplyUpdates(True, True, False)
        Catch ex As Exception
            logExcepcion(ex, "Error applying updates")
            MessageBox.Show(String.Format("Error while trying to install software updates{0}{1}", Environment.NewLine, ex))
        Finally
            Me.Close()
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ViewLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogToolStripMenuItem.Click
        ' The log is flushed first so the opened file includes the latest entries.
        My.Application.Log.DefaultFileLogWriter.Flush()
        Abrir(My.Application.Log.DefaultFileLogWriter.FullLogFileName)
    End Sub

    ' Opens a page or a file with the desktop's own program: under Mono, Process.Start of either opens nothing.
    Private Shared Sub Abrir(ByVal destino As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' The target is wrapped in quotes so that a path with spaces reaches xdg-open as one
            ' argument.
            System.Diagnostics.Process.Start("xdg-open", """" & destino & """")
        Else
            System.Diagnostics.Process.Start(destino)
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' The View log item appears only when Shift is held as the menu opens.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            ViewLogToolStripMenuItem.Visible = True
        Else
            ViewLogToolStripMenuItem.Visible = False
        End If
    End Sub

End Class
