''' <summary>
''' Serves the VB site with the root's start-site.sh (NO_BUILD=1) on a free port while a test class
''' runs, and talks to it as a browser does.
''' </summary>
Public Class SiteHost
    Implements IDisposable

    Public ReadOnly SiteDir As String
    Private ReadOnly baseUrl As String
    Private ReadOnly script As Process
    Private ReadOnly log As New StringBuilder()

    Public Sub New()
        Dim root = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "start-site.sh"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        SiteDir = Path.Combine(root, "003_ASPXpand", "src")
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        baseUrl = "http://127.0.0.1:" & port & "/"

        Dim info As New ProcessStartInfo("bash", "start-site.sh 003_ASPXpand/src " & port) With {
            .WorkingDirectory = root, .UseShellExecute = False,
            .RedirectStandardOutput = True, .RedirectStandardError = True}
        info.EnvironmentVariables("NO_BUILD") = "1"
        script = Process.Start(info)
        AddHandler script.OutputDataReceived, AddressOf Collect
        AddHandler script.ErrorDataReceived, AddressOf Collect
        script.BeginOutputReadLine()
        script.BeginErrorReadLine()

        ' The first request compiles the page under Mono, which can take many seconds.
        Dim deadline = DateTime.Now.AddSeconds(90)
        Do
            Try
                If Send("WebForm1.aspx").Status = 200 Then Return
            Catch ex As WebException
            End Try
            If script.HasExited OrElse DateTime.Now > deadline Then
                Dispose()
                Throw New Exception("The site did not start:" & vbLf & log.ToString())
            End If
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    Private Sub Collect(sender As Object, e As DataReceivedEventArgs)
        SyncLock log
            log.AppendLine(e.Data)
        End SyncLock
    End Sub

    ''' <summary>GETs the page, or POSTs the form's fields when given.</summary>
    Public Function Send(page As String, Optional form As NameValueCollection = Nothing) As Reply
        Dim request = CType(WebRequest.Create(baseUrl & page), HttpWebRequest)
        request.Timeout = 90000
        request.UserAgent = "Mozilla/5.0 (X11; Linux x86_64) Chrome/120.0 Safari/537.36"
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Dim body = Encoding.UTF8.GetBytes(String.Join("&", form.AllKeys.Select(
                Function(k) Uri.EscapeDataString(k) & "=" & Uri.EscapeDataString(form(k)))))
            Using stream = request.GetRequestStream()
                stream.Write(body, 0, body.Length)
            End Using
        End If
        Dim response As HttpWebResponse
        Try
            response = CType(request.GetResponse(), HttpWebResponse)
        Catch ex As WebException When ex.Response IsNot Nothing
            response = CType(ex.Response, HttpWebResponse)
        End Try
        Using response
            Dim bytes As New MemoryStream()
            response.GetResponseStream().CopyTo(bytes)
            Return New Reply With {.Status = response.StatusCode, .Headers = response.Headers, .Bytes = bytes.ToArray()}
        End Using
    End Function

    ''' <summary>
    ''' Posts the page back as a browser does: its hidden and text fields and each list's selected
    ''' item, with the given name/value pairs changed, plus the clicked button's name=value (none
    ''' for a plain submit).
    ''' </summary>
    Public Function PostBack(page As String, html As String, button As String, ParamArray changes As String()) As Reply
        Dim form As New NameValueCollection()
        For Each tag As Match In Regex.Matches(html, "<input\b(?:[^>""']|""[^""]*""|'[^']*')*>")
            Dim name = Attr(tag.Value, "name"), type = Attr(tag.Value, "type")
            If type = "hidden" OrElse type = "text" OrElse (type = "submit" AndAlso name = button) Then
                form(name) = If(Attr(tag.Value, "value"), "")
            End If
        Next
        For Each list As Match In Regex.Matches(html, "<select name=""(\w+)""[\s\S]*?</select>")
            Dim items = Regex.Matches(list.Value, "<option (selected=""selected"" )?value=""([^""]*)""").Cast(Of Match)()
            Dim chosen = If(items.FirstOrDefault(Function(m) m.Groups(1).Success), items.FirstOrDefault())
            If chosen IsNot Nothing Then form(list.Groups(1).Value) = WebUtility.HtmlDecode(chosen.Groups(2).Value)
        Next
        If button IsNot Nothing AndAlso form(button) Is Nothing Then Throw New ArgumentException("No button " & button)
        For i = 0 To changes.Length - 1 Step 2
            form(changes(i)) = changes(i + 1)
        Next
        Return Send(page, form)
    End Function

    ''' <summary>The value of the tag's attribute, decoded; Nothing when it has none.</summary>
    Public Shared Function Attr(tag As String, name As String) As String
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The tag of the element with that id.</summary>
    Public Shared Function Tag(html As String, id As String) As String
        Return Regex.Match(html, "<\w+\b(?:[^>""']|""[^""]*"")*\sid=""" & id & """(?:[^>""']|""[^""]*"")*>").Value
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' SIGTERM lets the script's trap stop nginx and the FastCGI server; Process.Kill would not.
        If Not script.HasExited Then
            Process.Start("kill", script.Id.ToString()).WaitForExit()
            script.WaitForExit(30000)
        End If
    End Sub

    Public Class Reply
        Public Status As Integer
        Public Headers As WebHeaderCollection
        Public Bytes As Byte()

        Public ReadOnly Property Html As String
            Get
                Return Encoding.UTF8.GetString(Bytes)
            End Get
        End Property
    End Class
End Class
