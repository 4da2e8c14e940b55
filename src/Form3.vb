''' <summary>
''' About window that shows the running version on load and runs an update check on request.
''' </summary>
Public Class Form3
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Version " & My.Application.Info.Version.ToString() & vbCrLf & vbCrLf & "Made by Jordan Example - All Rights Reserved"
    End Sub
    Private Async Sub btnUpdates_Click(sender As Object, e As EventArgs) Handles btnUpdates.Click
        ' Disabled during the check so clicks can't start overlapping checks; Finally re-enables
        ' it even if the check fails.
        btnUpdates.Enabled = False
        Try
            Await Updater.CheckForUpdatesAsync(False)
        Finally
            btnUpdates.Enabled = True
        End Try
    End Sub
End Class
