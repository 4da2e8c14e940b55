Imports System.IO
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Web.Script.Serialization

Public Module Updater

    ''' <summary>
    ''' The base address is read from the app's configuration once, when the module is first used,
    ''' and both URLs below are built from it at that point, so a changed setting takes effect only
    ''' after a restart.
    ''' </summary>
    Private ReadOnly UpdateServer As String = ConfigurationManager.AppSettings("UpdateServer")
    Private ReadOnly ApiLatest As String =
        UpdateServer & "/api/v1/repos/publisher/ShippingTracker/releases/latest"
    Private ReadOnly ReleasesPage As String =
        UpdateServer & "/publisher/ShippingTracker/releases"
    ''' <summary>
    ''' Matched case-insensitively both against release asset names and against the file names
    ''' inside the checksum list, so the release must use this exact name in both places.
    ''' </summary>
    Private Const AssetName As String = "Shipping Tracker.exe"
    Private Const ChecksumAssetName As String = "checksums.txt"

    ''' <summary>
    ''' A single client serves every request in this module, and this timeout bounds each send.
    ''' </summary>
    Private ReadOnly Http As New HttpClient() With {.Timeout = TimeSpan.FromSeconds(10)}

    ' Delete the leftover %EXE%.old from a previous swap. Call at app startup,
    ' ideally before Application.Run.
    Public Sub CleanupOldBinary()
        ' Errors are swallowed: if the old file is still locked, it stays where it is and is
        ' simply tried again the next time this runs.
        Try
            Dim oldPath As String = Application.ExecutablePath & ".old"
            If File.Exists(oldPath) Then File.Delete(oldPath)
        Catch
        End Try
    End Sub

#Region " Version parsing "

    ' Tolerates tag styles such as "v1.1", "1.1", "1.1.0" and "1.1.0.2".
    ' Pads missing components with zero so versions compare evenly.
    Private Function ParseVersion(tag As String) As Version
        ' Nothing means "no usable version", and CheckForUpdatesAsync reports that as an
        ' unreadable version number.
        If String.IsNullOrEmpty(tag) Then Return Nothing
        Dim s As String = tag.Trim()
        If s.StartsWith("v", StringComparison.OrdinalIgnoreCase) Then s = s.Substring(1)

        Dim parts As New List(Of Integer)
        For Each tok As String In s.Split("."c)
            Dim n As Integer
            ' Parsing stops at the first component that is not a plain non-negative integer and
            ' keeps what came before, so "1.2-beta" gives only [1], which becomes 1.0.0.0.
            If Integer.TryParse(tok.Trim(), n) AndAlso n >= 0 Then
                parts.Add(n)
                ' Components past the fourth are ignored: "1.2.3.4.5" gives 1.2.3.4.
                If parts.Count = 4 Then Exit For
            Else
                Exit For
            End If
        Next

        If parts.Count = 0 Then Return Nothing
        Do While parts.Count < 4
            parts.Add(0)
        Loop
        Return New Version(parts(0), parts(1), parts(2), parts(3))
    End Function

    Private Function Normalise(v As Version) As Version
        Return New Version(Math.Max(v.Major, 0), Math.Max(v.Minor, 0),
                           Math.Max(v.Build, 0), Math.Max(v.Revision, 0))
    End Function

#End Region

#Region " SHA256 and install "

    Private Function Sha256File(path As String) As String
        Using sha As SHA256 = SHA256.Create()
            Using fs As FileStream = File.OpenRead(path)
                ' Produces lowercase hex with no dashes, e.g. bytes AB 01 become "ab01"; the
                ' comparison with the expected hash ignores case anyway.
                Return BitConverter.ToString(sha.ComputeHash(fs)).Replace("-", "").ToLowerInvariant()
            End Using
        End Using
    End Function

    ' File-swap install. Windows lets you rename a running image even though it
    ' can't be overwritten, so the live exe is moved aside to .old and the new
    ' file moved into its place; if that fails the old exe is moved back.
    Private Sub ApplyUpdate(newFile As String)
        Dim exePath As String = Application.ExecutablePath
        Dim oldPath As String = exePath & ".old"
        ' File.Move throws if the destination already exists, so any earlier .old must be gone
        ' first. If this delete silently fails, the next line throws before anything has been
        ' moved.
        SafeDelete(oldPath)
        ' If this move fails, the running exe is untouched and the exception goes straight to
        ' DownloadAndApplyAsync.
        File.Move(exePath, oldPath)
        Try
            File.Move(newFile, exePath)
        Catch
            ' Rollback errors are swallowed so that the original failure, not the rollback's, is
            ' what gets rethrown and shown to the user.
            Try : File.Move(oldPath, exePath) : Catch : End Try
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Write access is tested by actually creating a GUID-named file beside the exe. CreateNew
    ''' refuses to overwrite, and any exception at all counts as "cannot write".
    ''' </summary>
    Private Function CanWriteBesideExe() As Boolean
        Try
            Dim dir As String = Path.GetDirectoryName(Application.ExecutablePath)
            Dim probe As String = Path.Combine(dir, "." & Guid.NewGuid().ToString("N") & ".tmp")
            Using fs As New FileStream(probe, FileMode.CreateNew, FileAccess.Write, FileShare.None)
            End Using
            File.Delete(probe)
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Sub SafeDelete(path As String)
        Try
            If File.Exists(path) Then File.Delete(path)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Every failure after the user agrees to update ends here. Choosing Yes hands the releases
    ''' page to the shell, and a failure to launch it is ignored.
    ''' </summary>
    Private Sub OfferManualDownload(message As String)
        Dim r As DialogResult = MessageBox.Show(
            message & vbCrLf & vbCrLf & "Open the downloads page instead?",
            "Shipping Tracker", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If r = DialogResult.Yes Then
            Try : Process.Start(ReleasesPage) : Catch : End Try
        End If
    End Sub

#End Region

#Region " Release fetch "

    ''' <summary>
    ''' Version is Nothing when the tag is missing or unparseable; either URL is Nothing when no
    ''' asset with that name was found.
    ''' </summary>
    Private Class ReleaseInfo
        Public Property Version As Version
        Public Property AssetUrl As String
        Public Property ChecksumUrl As String
    End Class

    Private Async Function FetchLatestReleaseAsync() As Task(Of ReleaseInfo)
        Using req As New HttpRequestMessage(HttpMethod.Get, ApiLatest)
            req.Headers.Add("User-Agent", "ShippingTracker")
            req.Headers.Add("Accept", "application/json")
            Using resp As HttpResponseMessage = Await Http.SendAsync(req)
                ' A non-success status throws here; CheckForUpdatesAsync catches it and shows the
                ' message only when not silent.
                resp.EnsureSuccessStatusCode()
                Dim body As String = Await resp.Content.ReadAsStringAsync()

                Dim serializer As New JavaScriptSerializer()
                Dim dict As Dictionary(Of String, Object) =
                    TryCast(serializer.DeserializeObject(body), Dictionary(Of String, Object))
                If dict Is Nothing Then Return Nothing

                Dim info As New ReleaseInfo()

                Dim tag As String = Nothing
                If dict.ContainsKey("tag_name") Then tag = TryCast(dict("tag_name"), String)
                info.Version = ParseVersion(tag)

                If dict.ContainsKey("assets") Then
                    Dim assets As Object() = TryCast(dict("assets"), Object())
                    If assets IsNot Nothing Then
                        For Each obj As Object In assets
                            Dim a As Dictionary(Of String, Object) = TryCast(obj, Dictionary(Of String, Object))
                            If a Is Nothing Then Continue For
                            Dim name As String = Nothing
                            Dim url As String = Nothing
                            If a.ContainsKey("name") Then name = TryCast(a("name"), String)
                            If a.ContainsKey("browser_download_url") Then url = TryCast(a("browser_download_url"), String)
                            ' Asset entries lacking a string name or download URL are skipped; if
                            ' two assets share a matching name, the later one wins.
                            If name Is Nothing OrElse url Is Nothing Then Continue For

                            If String.Equals(name, AssetName, StringComparison.OrdinalIgnoreCase) Then
                                info.AssetUrl = url
                            ElseIf String.Equals(name, ChecksumAssetName, StringComparison.OrdinalIgnoreCase) Then
                                info.ChecksumUrl = url
                            End If
                        Next
                    End If
                End If

                ' Returned even when neither asset matched. The caller checks AssetUrl, and
                ' ChecksumUrl may stay empty.
                Return info
            End Using
        End Using
    End Function

#End Region

#Region " Download "

    Private Async Function DownloadAndApplyAsync(rel As ReleaseInfo) As Task
        Dim exePath As String = Application.ExecutablePath
        ' The download lands in the exe's own folder, which CanWriteBesideExe has already shown to
        ' be writable, so ApplyUpdate's final move stays within that folder.
        Dim newPath As String = exePath & ".new"

        ' The form stays open through download, verification and install, and is closed on both
        ' the failure path and the success path.
        Dim prog As New UpdateProgressForm()
        prog.Show()

        Try
            prog.SetStatus("Downloading update...")
            Await DownloadToFileAsync(rel.AssetUrl, newPath, prog)

            If Not String.IsNullOrEmpty(rel.ChecksumUrl) Then
                prog.SetStatus("Verifying download...")
                ' Set to 100 because the download has finished; without a Content-Length header
                ' the bar would not have moved during the download.
                prog.SetProgress(100)

                Dim expected As String = Await FetchExpectedHashAsync(rel.ChecksumUrl)
                ' A checksum file without a line for the exe is treated as a failure, not as a
                ' reason to skip verification.
                If String.IsNullOrEmpty(expected) Then
                    Throw New Exception("The checksum file has no entry for ""Shipping Tracker.exe"".")
                End If

                Dim actual As String = Sha256File(newPath)
                If Not String.Equals(expected, actual, StringComparison.OrdinalIgnoreCase) Then
                    Throw New Exception("Checksum mismatch - the download was corrupted or " &
                                         "tampered with." & vbCrLf & vbCrLf &
                                         "Expected: " & expected & vbCrLf &
                                         "Got:      " & actual)
                End If
            End If

            prog.SetStatus("Installing...")
            ApplyUpdate(newPath)
        Catch ex As Exception
            SafeDelete(newPath)
            prog.Close()
            OfferManualDownload("The update could not be installed:" & vbCrLf & vbCrLf & ex.Message)
            Return
        End Try

        prog.Close()
        MessageBox.Show("Update installed. Shipping Tracker will now restart.",
                        "Shipping Tracker", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' exePath now holds the new binary, while this process still runs from the image renamed
        ' to .old; the next start's CleanupOldBinary deletes that file.
        Try : Process.Start(exePath) : Catch : End Try
        Application.Exit()
    End Function

    Private Async Function DownloadToFileAsync(url As String, destPath As String, prog As UpdateProgressForm) As Task
        Using req As New HttpRequestMessage(HttpMethod.Get, url)
            req.Headers.Add("User-Agent", "ShippingTracker")
            ' ResponseHeadersRead returns once the headers arrive, so the body streams to disk in
            ' chunks instead of being buffered whole in memory.
            Using resp As HttpResponseMessage = Await Http.SendAsync(req, HttpCompletionOption.ResponseHeadersRead)
                resp.EnsureSuccessStatusCode()
                ' -1 marks an unknown length; progress is then never reported during the download.
                Dim total As Long = -1
                If resp.Content.Headers.ContentLength.HasValue Then total = resp.Content.Headers.ContentLength.Value

                Using s As Stream = Await resp.Content.ReadAsStreamAsync()
                    Using fs As New FileStream(destPath, FileMode.Create, FileAccess.Write, FileShare.None)
                        Dim buf(81919) As Byte
                        Dim haveRead As Long = 0
                        Dim n As Integer
                        Do
                            n = Await s.ReadAsync(buf, 0, buf.Length)
                            If n = 0 Then Exit Do
                            Await fs.WriteAsync(buf, 0, n)
                            haveRead += n
                            ' Integer percentage: 40960 of 163840 bytes gives 4096000 \ 163840 =
                            ' 25. Math.Min caps the value at 100 if the server sends more bytes
                            ' than it declared.
                            If total > 0 Then prog.SetProgress(CInt(Math.Min(100, haveRead * 100 \ total)))
                        Loop
                    End Using
                End Using
            End Using
        End Using
    End Function

    ' Pull the expected SHA256 for our binary out of the conventional
    ' "<hex>  <filename>" lines the release ships alongside the exe.
    Private Async Function FetchExpectedHashAsync(checksumUrl As String) As Task(Of String)
        Using req As New HttpRequestMessage(HttpMethod.Get, checksumUrl)
            req.Headers.Add("User-Agent", "ShippingTracker")
            Using resp As HttpResponseMessage = Await Http.SendAsync(req)
                resp.EnsureSuccessStatusCode()
                Dim body As String = Await resp.Content.ReadAsStringAsync()

                ' Splitting on both CR and LF with empty entries removed handles both CRLF and LF
                ' line endings.
                For Each rawLine As String In body.Split(New String() {vbCr, vbLf},
                                                         StringSplitOptions.RemoveEmptyEntries)
                    Dim line As String = rawLine.Trim()
                    If line.Length = 0 Then Continue For
                    Dim sp As Integer = line.IndexOf(" "c)
                    ' Splitting at the first space keeps spaces inside file names; lines with no
                    ' space after the hash are skipped.
                    If sp <= 0 Then Continue For
                    Dim hash As String = line.Substring(0, sp).Trim()
                    ' Strips the "*" binary-mode marker, so "ab01 *Shipping Tracker.exe" yields
                    ' "Shipping Tracker.exe".
                    Dim filename As String = line.Substring(sp).Trim().TrimStart("*"c).Trim()
                    If String.Equals(filename, AssetName, StringComparison.OrdinalIgnoreCase) Then
                        ' The first matching line wins; any later entries for the same name are
                        ' ignored.
                        Return hash
                    End If
                Next
                Return Nothing
            End Using
        End Using
    End Function

#End Region

#Region " Public entry point "

    ' Checks for an update and runs the update dialog if one is available.
    ' silent = True suppresses "you're on the latest version" and network-error
    ' popups so it's safe to call at startup. Manual checks pass silent=False.
    Public Async Function CheckForUpdatesAsync(silent As Boolean) As Task
        Dim rel As ReleaseInfo = Nothing
        Try
            rel = Await FetchLatestReleaseAsync()
        Catch ex As Exception
            If Not silent Then
                MessageBox.Show("Could not check for updates:" & vbCrLf & vbCrLf & ex.Message,
                                "Shipping Tracker", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return
        End Try

        If rel Is Nothing OrElse rel.Version Is Nothing Then
            If Not silent Then
                MessageBox.Show("Could not read the latest version number.",
                                "Shipping Tracker", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return
        End If

        ' Clamped the same way as parsed tags, so both sides of the comparison use four
        ' non-negative components.
        Dim currentVer As Version = Normalise(My.Application.Info.Version)
        If rel.Version <= currentVer Then
            If Not silent Then
                MessageBox.Show("You're running the latest version (" & currentVer.ToString() & ").",
                                "Shipping Tracker", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return
        End If

        Dim answer As DialogResult = MessageBox.Show(
            "A new version of Shipping Tracker is available." & vbCrLf & vbCrLf &
            "You have:  " & currentVer.ToString() & vbCrLf &
            "Available: " & rel.Version.ToString() & vbCrLf & vbCrLf &
            "Update now?",
            "Update available",
            MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If answer <> DialogResult.Yes Then Return

        ' This is checked only after the user says yes, so the offer dialog can appear for a
        ' release that has no matching exe.
        If String.IsNullOrEmpty(rel.AssetUrl) Then
            OfferManualDownload("This release doesn't contain a file named ""Shipping Tracker.exe"".")
            Return
        End If

        ' Checked before any download starts, so nothing is fetched when the folder is read-only.
        If Not CanWriteBesideExe() Then
            OfferManualDownload("Shipping Tracker doesn't have permission to update itself in this folder.")
            Return
        End If

        ' On success this ends the application; on failure it has already shown the
        ' manual-download offer.
        Await DownloadAndApplyAsync(rel)
    End Function

#End Region

End Module
