' Stand-in for the LorroRa.com site, which can't be had here. BS Notifier reaches it through http_proxy.
' Usage: mono Lorrora.exe [PORT (8080)] [SITE FOLDER (stubs/Lorrora/site)]
'   POST /empresa/avisos.aspx: the account of usr and pwd in SITE/accounts.xml (read again on every request);
'     401 when there is none, else <avisos> with count, message and url of the newest (last) event, or empty.
'   GET of any other path: the file at that path under SITE (docs/notifier/updates.xml is the update feed), else 404.
Module Program

    Sub Main(ByVal args As String())
        Dim port As String = If(args.Length > 0, args(0), "8080")
        Dim site As String = Path.GetFullPath(If(args.Length > 1, args(1), "stubs/Lorrora/site"))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://*:" & port & "/")
        listener.Start()
        Console.WriteLine("LorroRa site stand-in on port {0}, site folder {1}", port, site)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context, site)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext, ByVal site As String)
        Dim request As HttpListenerRequest = context.Request
        Dim requestPath As String = request.Url.AbsolutePath
        If request.HttpMethod <> "POST" OrElse requestPath <> "/empresa/avisos.aspx" Then
            Console.WriteLine("{0} {1}", request.HttpMethod, requestPath)
            Dim file As String = Path.Combine(site, requestPath.TrimStart("/"c))
            If IO.File.Exists(file) Then Send(context, IO.File.ReadAllBytes(file)) Else context.Response.StatusCode = 404
            Return
        End If

        Dim form As Specialized.NameValueCollection
        Using reader As New StreamReader(request.InputStream)
            form = Web.HttpUtility.ParseQueryString(reader.ReadToEnd())
        End Using
        Console.WriteLine("{0} {1} usr={2} manual={3}", request.HttpMethod, requestPath, form("usr"), form("manual"))

        Dim accounts As New XmlDocument()
        accounts.Load(Path.Combine(site, "accounts.xml"))
        Dim account As XmlElement = Nothing
        For Each candidate As XmlElement In accounts.DocumentElement.SelectNodes("account")
            If candidate.GetAttribute("email") = form("usr") AndAlso candidate.GetAttribute("password") = form("pwd") Then account = candidate
        Next
        If account Is Nothing Then
            context.Response.StatusCode = 401
            Return
        End If

        Dim answerXml As New XmlDocument()
        Dim avisos As XmlNode = answerXml.AppendChild(answerXml.CreateElement("avisos"))
        Dim events As XmlNodeList = account.SelectNodes("event")
        If events.Count > 0 Then
            Dim newest As XmlElement = CType(events(events.Count - 1), XmlElement)
            avisos.AppendChild(answerXml.CreateElement("count")).InnerText = events.Count.ToString()
            avisos.AppendChild(answerXml.CreateElement("message")).InnerText = newest.GetAttribute("text")
            avisos.AppendChild(answerXml.CreateElement("url")).InnerText = newest.GetAttribute("link")
        End If
        Send(context, Text.Encoding.UTF8.GetBytes(answerXml.OuterXml))
    End Sub

    Private Sub Send(ByVal context As HttpListenerContext, ByVal body As Byte())
        context.Response.ContentLength64 = body.Length
        context.Response.OutputStream.Write(body, 0, body.Length)
    End Sub
End Module
