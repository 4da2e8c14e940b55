' A fixed-size dialog, centered on screen, that shows a status line above a 0–100 progress bar,
' which callers update through SetStatus and SetProgress.
Imports System.Windows.Forms
Imports System.Drawing

Friend Class UpdateProgressForm

    Public Sub New()
        Text = "Updating Shipping Tracker"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ' Turning ControlBox off removes the title-bar system menu and its close button.
        ControlBox = False
        ClientSize = New Size(360, 90)

        _label = New Label() With {
            .Text = "Starting...",
            .AutoSize = False,
            .Location = New Point(15, 15),
            .Size = New Size(330, 20)
        }

        _bar = New ProgressBar() With {
            .Location = New Point(15, 45),
            .Size = New Size(330, 22),
            .Minimum = 0,
            .Maximum = 100
        }

        Controls.Add(_label)
        Controls.Add(_bar)
    End Sub

    Public Sub SetStatus(text As String)
        _label.Text = text
        ' Refresh repaints the label immediately, so the new text appears even while the caller
        ' keeps the UI thread busy.
        _label.Refresh()
    End Sub

    Public Sub SetProgress(percent As Integer)
        ' The value is clamped to the bar's 0–100 range (130 becomes 100, -5 becomes 0), because
        ' an out-of-range Value would throw.
        If percent < 0 Then percent = 0
        If percent > 100 Then percent = 100
        _bar.Value = percent
    End Sub
End Class
