Public Class UpdaterTests

    ' SHA-256 of the three bytes "abc", the stand-in release's "Shipping Tracker.exe".
    Private Const AbcHash As String = "ba7816bf8f01cfea414140de5dae2223b00361a396177a9cb410ff61f20015ad"

    ' One release, v1.0, served by the stand-in at the tests' App.config UpdateServer. It is not newer than
    ' the program, so Form1's startup check stays silent when it meets it.
    Private Shared ReadOnly Server As Net.HttpListener = StartServer()

    Private Shared Function StartServer() As Net.HttpListener
        Dim releases As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "releases")
        Dim release As String = Path.Combine(releases, "v1.0")
        Directory.CreateDirectory(release)
        File.WriteAllText(Path.Combine(release, "Shipping Tracker.exe"), "abc")
        File.WriteAllText(Path.Combine(release, "checksums.txt"), AbcHash & " *Shipping Tracker.exe" & vbLf)
        File.WriteAllText(Path.Combine(release, "other.txt"), AbcHash & "  Other.exe" & vbLf)
        Return UpdateServer.Start(releases, 48123)
    End Function

    Private Shared Function CallUpdater(name As String, ParamArray args As Object()) As Object
        Return GetType(Updater).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ' Waits for one of Updater's Async functions as the program's message loop would: once a form exists, its
    ' continuations come back to this thread's messages.
    Private Shared Function Finish(task As Task) As Object
        Do Until task.IsCompleted
            Application.DoEvents()
        Loop
        Return CObj(task).Result
    End Function

    <Fact>
    Public Sub ReadsLatestReleaseAndVerifiesItsDownload()
        Dim rel As Object = Finish(CallUpdater("FetchLatestReleaseAsync"))
        Assert.Equal(New Version(1, 0, 0, 0), rel.Version)
        Assert.Equal("http://127.0.0.1:48123/download/v1.0/Shipping%20Tracker.exe", rel.AssetUrl)
        Assert.Equal("http://127.0.0.1:48123/download/v1.0/checksums.txt", rel.ChecksumUrl)

        Assert.Equal(AbcHash, Finish(CallUpdater("FetchExpectedHashAsync", rel.ChecksumUrl)))
        Assert.Null(Finish(CallUpdater("FetchExpectedHashAsync", rel.ChecksumUrl.Replace("checksums.txt", "other.txt"))))

        Dim downloaded As String = Path.GetTempFileName()
        Using prog As New UpdateProgressForm()
            Finish(CallUpdater("DownloadToFileAsync", rel.AssetUrl, downloaded, prog))
        End Using
        Assert.Equal(AbcHash, CallUpdater("Sha256File", downloaded))
        File.Delete(downloaded)
    End Sub

    <Fact>
    Public Sub ParsesVersionTags()
        Assert.Equal(New Version(1, 1, 0, 0), CallUpdater("ParseVersion", "v1.1"))
        Assert.Equal(New Version(1, 1, 0, 2), CallUpdater("ParseVersion", "1.1.0.2"))
        Assert.Null(CallUpdater("ParseVersion", "latest"))
    End Sub

End Class
