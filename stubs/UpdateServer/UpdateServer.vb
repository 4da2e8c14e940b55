' Stand-in for the release server that src/Updater.vb asks for the latest release; it is not that server.
' Start: mono UpdateServer.exe <releases folder> <port>. It listens on 127.0.0.1 only. Each subfolder of
' the releases folder is a release named by its tag (v1.0, v9.9 ...); the newest by version is the latest,
' and every file in it is one of its assets. The folder is read again at each request.
Public Module UpdateServer

    Private Const LatestPath As String = "/api/v1/repos/publisher/ShippingTracker/releases/latest"
    Private Const DownloadPath As String = "/download/"

    Sub Main(args As String())
        Start(args(0), CInt(args(1)))
        Console.WriteLine("Serving the releases in " & args(0) & " at http://127.0.0.1:" & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ' Serves the releases folder at http://127.0.0.1:port/ until the listener is closed.
    Public Function Start(releases As String, port As Integer) As HttpListener
        Dim prefix As String = "http://127.0.0.1:" & port & "/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(prefix)
        listener.Start()
        Task.Run(Async Function()
                     Do While listener.IsListening
                         Dim context As HttpListenerContext = Await listener.GetContextAsync()
                         Try
                             Answer(context, releases, prefix)
                         Catch ex As Exception
                             Console.Error.WriteLine(ex.Message)
                         End Try
                     Loop
                 End Function)
        Return listener
    End Function

    Private Sub Answer(context As HttpListenerContext, releases As String, prefix As String)
        Dim path As String = Uri.UnescapeDataString(context.Request.Url.AbsolutePath)
        Dim body As Byte() = Nothing
        Dim latest As String = If(path = LatestPath, LatestRelease(releases), Nothing)

        If latest IsNot Nothing Then
            Dim tag As String = IO.Path.GetFileName(latest)
            Dim assets As New List(Of Object)
            For Each file As String In Directory.GetFiles(latest)
                Dim name As String = IO.Path.GetFileName(file)
                assets.Add(New Dictionary(Of String, Object) From {
                    {"name", name},
                    {"browser_download_url", prefix & "download/" & Uri.EscapeDataString(tag) & "/" & Uri.EscapeDataString(name)}})
            Next
            Dim release As New Dictionary(Of String, Object) From {{"tag_name", tag}, {"assets", assets}}
            body = Text.Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(release))
            context.Response.ContentType = "application/json"
        ElseIf path.StartsWith(DownloadPath) Then
            Dim file As String = IO.Path.Combine(releases, path.Substring(DownloadPath.Length))
            If IO.File.Exists(file) Then body = IO.File.ReadAllBytes(file)
        End If

        If body Is Nothing Then
            context.Response.StatusCode = 404
        Else
            context.Response.ContentLength64 = body.Length
            context.Response.OutputStream.Write(body, 0, body.Length)
        End If
        context.Response.Close()
    End Sub

    ' The subfolder whose name, less a leading "v", is the highest version; Nothing when none is.
    Private Function LatestRelease(releases As String) As String
        Dim latest As String = Nothing
        Dim latestVersion As Version = Nothing
        For Each folder As String In Directory.GetDirectories(releases)
            Dim v As Version = Nothing
            If Version.TryParse(IO.Path.GetFileName(folder).TrimStart("v"c, "V"c), v) AndAlso
               (latestVersion Is Nothing OrElse v > latestVersion) Then
                latest = folder
                latestVersion = v
            End If
        Next
        Return latest
    End Function

End Module
